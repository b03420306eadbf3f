' Lets the user set a device's hostname, banner, user account and MPLS options, and checks the
' entries against the lab's expected answers. Each action writes a command line into the shared
' query_rec, sets the shared prompt, and then calls multicmdlevelcheck2, so those globals must be
' set before every call. Load fills the fields from a settings table that has one row per setting
' and one column per device, with the column chosen by deviceused. The answer checks mark matching
' rows in LabDemoGUI_CorAnswers. When every row for the device is marked, they set labsuccess and
' the global gblnlabsuccess.
Imports System.Data.OleDb
Public Class frmdevproperties

    ''' <summary>
    ''' Applies the hostname and then the banner. A banner with no delimiter is wrapped in "#". For
    ''' example, "Hi" is sent as "banner motd #Hi#", while "#Hi#" is sent as typed. Unlike
    ''' butdevclose_Click, this handler does not check the lab answers and does not close the form.
    ''' </summary>
    Private Sub butsave_Click(sender As Object, e As EventArgs) Handles butsave.Click
        ' Resets the interface state and sets the global config prompt before any command is
        ' issued from this handler.
        ifacetype = "nill"
        prompt = "(config)#"
        If txthostname.Text <> "" Then
            If validate_hostname(txthostname.Text) = True Then
                query_rec = "hostname " & txthostname.Text
                multicmdlevelcheck2()
            Else
                MsgBox("Enter the valid hostname,minimum 40 characters", , "CYDEVEX")
                txthostname.Text = ""
                txthostname.Focus()
                ' Leaving here also skips the banner, so an invalid hostname blocks both settings.
                Exit Sub
            End If
        End If
        If txtbanner.Text <> "" Then
            If validate_bannertext(txtbanner.Text) = False Then
                MsgBox("Enter valid banner text,maximum 255 characters allowed ", , "CYDEVEX")

                txtbanner.Text = ""
                txtbanner.Focus()
                Exit Sub
            Else
                Dim tmpBcount As String
                ' The full command text is passed so that condfor_bannercommand's split on spaces
                ' puts the banner text at index 2.
                Dim tmpbannercommand As Boolean = condfor_bannercommand("banner motd " & txtbanner.Text)
                If tmpbannercommand = False Then
                    tmpBcount = "#" & txtbanner.Text & "#"
                Else
                    tmpBcount = txtbanner.Text
                End If
                query_rec = "banner motd " & tmpBcount
                multicmdlevelcheck2()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Walks every expected-answer row for the current lab and device. Column 1 is the device, 3 is
    ''' the correct answer and 5 is the command name. It compares the hostname or banner textbox,
    ''' chosen by command name, without regard to case. A match marks that row, and once all rows
    ''' are marked the lab is flagged as complete.
    ''' </summary>
    Private Sub checkfor_useranswers()
        Dim tmpuservalue As String = ""
        Dim tmpcorans As String
        Dim rdr9 As OleDb.OleDbDataReader
        ' Cleared first, so the flag ends up True only if this pass completes the lab.
        gblnlabsuccess = False
        ' OleDb binds "?" parameters by position, not by name, so the AddWithValue calls must
        ' follow the order of the placeholders.
        Dim cmd9 As New OleDb.OleDbCommand("select * from " & "LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        ' A null device name is sent as an empty string.
        cmd9.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdr9 = cmd9.ExecuteReader
        While rdr9.Read = True
            Dim d As String
            d = CStr(rdr9.Item(1))
            Dim cmdtype As String
            cmdtype = CStr(rdr9.Item(2))
            tmpcorans = CStr(rdr9.Item(3))
            Dim cmdname As String
            cmdname = CStr(rdr9.Item(5))
            If d = deviceused Then
                If cmdname = "hostname" Then
                    tmpuservalue = txthostname.Text
                ElseIf cmdname = "banner" Then
                    tmpuservalue = txtbanner.Text
                End If

                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    ' Two placeholders, bound in the order devname and then corans.
                    Dim cmd As New OleDb.OleDbCommand("update " & "LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmd.Parameters.AddWithValue("@corans", tmpcorans)
                    cmd.ExecuteNonQuery()
                    Dim chkans As Boolean = checkfor_corans()
                    If chkans = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        rdr9.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the count of all answer rows for the lab and device equals the count
    ''' already marked userans. For example, 2 rows with 2 marked gives True, and 2 with 1 marked
    ''' gives False. With no rows, both counts are 0, so the result is True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim ansucount, anscount As Integer
        Dim cmd0 As New OleDb.OleDbCommand("select count(*) from " & "LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd0.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim rdr0 As OleDb.OleDbDataReader = cmd0.ExecuteReader
        rdr0.Read()
        anscount = rdr0.Item(0)
        rdr0.Close()
        Dim cmd As New OleDb.OleDbCommand("SELECT count(*) FROM " & "LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader
        rdr.Read()
        ansucount = rdr.Item(0)
        rdr.Close()
        If anscount = ansucount Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' If no labsuccess row exists, tmplabsuccess keeps its default of False, so the update still
    ''' runs and gblnlabsuccess is still set. An existing True row leaves everything unchanged, so
    ''' the flag is raised only on the change to success.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim tmplabsuccess As Boolean
        Dim cmd As New OleDb.OleDbCommand("select labsuccess from " & "Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader
        If rdr.HasRows = True Then
            rdr.Read()
            tmplabsuccess = rdr.Item(0)
        End If
        rdr.Close()
        If tmplabsuccess = False Then
            gblnlabsuccess = True
            Dim cmd2 As New OleDb.OleDbCommand("update " & "Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd2.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmd2.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Reads the full banner command from cmndvalue.
    ''' It splits on spaces and takes the third word onward. The first character of
    ''' that text acts as the delimiter, and the function returns True only if that character
    ''' appears again later and ends the text. For "banner motd #Hi#", the delimiter is "#", the rest
    ''' is "Hi#", and InStr returns 3, so the result is True.
    ''' </summary>
    Private Function condfor_bannercommand(ByVal cmndvalue As String) As Boolean
        Dim tmpbanner As String = ""
        Dim tmpbanneroption As String = ""
        Dim tmpbanneroption1 As String = ""
        Dim tmpptr, bancount As Integer
        bancount = Len(cmndvalue)
        Dim barr() As String
        barr = Split(cmndvalue, " ", -1)
        ' Both tests are needed before barr(2) can be read. With fewer than three words, tmpbanner
        ' stays "" and the function returns False.
        If UBound(barr) > 0 Then
            If UBound(barr) > 1 Then
                tmpbanner = barr(2)
            End If
        End If
        tmpbanneroption = Strings.Left(tmpbanner, 1)
        ' Splitting on single spaces keeps empty items for runs of spaces, so rejoining with " "
        ' rebuilds the original spacing of the banner text.
        For j = 3 To UBound(barr)
            tmpbanner = tmpbanner & " " & barr(j)
        Next
        If tmpbanner <> "" Then
            tmpbanneroption1 = Strings.Right(tmpbanner, (Len(tmpbanner) - 1))
            ' tmpptr stays 0 when tmpbanner is empty. For a lone "#", the remainder is "" and
            ' InStr gives 0, so the result is False.
            tmpptr = InStr(tmpbanneroption1, tmpbanneroption)
        End If
        condfor_bannercommand = False
        ' Both conditions are needed. "#Hi" fails because "#" never recurs, and "#H#i" fails
        ' because its last character is not "#".
        If tmpptr <> 0 And Strings.Right(tmpbanner, 1) = tmpbanneroption Then
            tmpbanneroption1 = Strings.Left(tmpbanneroption1, (tmpptr - 1))
            tmpbanneroption1 = LTrim(tmpbanneroption1)
            tmpbanneroption1 = RTrim(tmpbanneroption1)
            condfor_bannercommand = True
        End If
    End Function
    ''' <summary>
    ''' Accepts only ASCII digits and letters, up to 40 characters. The loop reads the first
    ''' character and then drops it, so "R1" gives True, and "R-1" stops at "-" (code 45) and gives
    ''' False. Empty input skips the loop, leaves blnvalues False, and returns False.
    ''' </summary>
    Private Function validate_hostname(ByVal strhostname As String) As Boolean
        Dim asciival As Integer
        Dim blnvalues As Boolean
        Dim tmpcnt As Integer = Len(strhostname)
        Dim tmphostname As String = strhostname
        validate_hostname = False
        For i = 1 To Len(strhostname)
            asciival = Asc(Strings.Left(tmphostname, 1))
            If (asciival >= 48 And asciival <= 57) Or (asciival >= 65 And asciival <= 90) Or (asciival >= 97 And asciival <= 122) Then
                blnvalues = True
            Else
                blnvalues = False
                Exit For
            End If
            tmphostname = Strings.Right(tmphostname, (Len(tmphostname) - 1))
        Next
        If tmpcnt <= 40 And blnvalues = True Then
            validate_hostname = True
        End If
    End Function
    ''' <summary>
    ''' Accepts up to 255 characters inclusive. Empty text passes here, but both callers skip the
    ''' banner when the text is empty.
    ''' </summary>
    Private Function validate_bannertext(ByVal strbanner As String) As Boolean
        validate_bannertext = False
        If Len(strbanner) <= 255 Then
            validate_bannertext = True
        End If
    End Function

    ''' <summary>
    ''' The username, new password and confirmation all go through the same alphanumeric,
    ''' 40-character rule as the hostname. Any failure clears or focuses the field and sends
    ''' nothing.
    ''' </summary>
    Private Sub butsavepass_Click(sender As Object, e As EventArgs) Handles butsavepass.Click
        ifacetype = "nill"
        prompt = "(config)#"
        If txtusername.Text <> "" Then
            If validate_hostname(txtusername.Text) = False Then
                MsgBox("Enter the valid hostname", , "CYDEVEX")
                txtusername.Text = ""
                txtusername.Focus()
                Exit Sub
            End If
            ' lblpassword holds the stored password loaded by fetch_password. A value of "nill"
            ' means none is stored.
            If txtnewpassword.Text = "" And lblpassword.Text = "nill" Then
                MsgBox("Please enter the password", , "CYDEVEX")
                txtnewpassword.Focus()
                Exit Sub
            End If
            If validate_hostname(txtnewpassword.Text) = False Then
                MsgBox("Enter valid password")
                txtnewpassword.Text = ""
                txtnewpassword.Focus()
                Exit Sub
            End If

            If txtnewpassword.Text <> "" And txtconfirmpassword.Text = "" Then
                MsgBox("Enter the confirm password", , "CYDEVEX")
                txtconfirmpassword.Focus()
                Exit Sub
            End If
            If validate_hostname(txtconfirmpassword.Text) = False Then
                MsgBox("Enter valid password", , "CYDEVEX")
                txtconfirmpassword.Text = ""
                txtconfirmpassword.Focus()
                Exit Sub
            End If

            If txtconfirmpassword.Text <> txtnewpassword.Text Then
                MsgBox("Newpassword and confirm password must be same", , "CYDEVEX")
                txtconfirmpassword.Focus()
                Exit Sub
            End If

        Else
            MsgBox("Please enter the username", , "CYDEVEX")
            txtusername.Focus()
            Exit Sub
        End If

        ' Sends two commands in order: the plain password line, and then the privilege and secret
        ' line. The privilege level comes from cboprevlevel, which can only be picked from its
        ' list.
        query_rec = "username " & txtusername.Text & " password " & txtnewpassword.Text
        multicmdlevelcheck2()
        query_rec = "username " & txtusername.Text & " privilege " & cboprevlevel.Text & " secret " & txtnewpassword.Text
        multicmdlevelcheck2()
    End Sub
    ''' <summary>
    ''' Reads the 'user_pass' row of the table named by rvblestble and returns the value in the
    ''' column whose name matches deviceused, ignoring case. Only the first row is examined, because
    ''' Exit For ends the outer loop after one pass. The result is "" when there are no rows or no
    ''' matching column.
    ''' </summary>
    Private Function fetch_password() As String
        Dim dt As New DataTable
        Dim Tmpval As String = ""
        Dim Da As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'user_pass' ", con)
        Da.Fill(dt)
        For Each Row As DataRow In dt.Rows
            For Each Col As DataColumn In dt.Columns
                If StrComp(Col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    Tmpval = Row.Item(Col)
                    ' Jumps out of both loops at once when the column is found.
                    GoTo label0
                End If
            Next
            Exit For
        Next
label0:
        dt.Rows.Clear()
        Return Tmpval
    End Function

    Private Sub frmdevproperties_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' blnbutendis is cleared only when the close reason is UserClosing. Other reasons, such as
        ' Windows shutting down, leave it unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub

    ''' <summary>
    ''' lblpassword must be filled here, because butsavepass_Click tests it for "nill" later.
    ''' </summary>
    Private Sub frmdevproperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tmpbanner As String = ""
        cboprevlevel.SelectedIndex = 0
        lblpassword.Text = fetch_password()
        fill_interfacetypecombo()
        txthostname.Text = fetch_devicehostname()
        tmpbanner = fetch_bannername()
        ' "Unassigned" is treated as no banner, so the field is left empty.
        If tmpbanner <> "" And tmpbanner <> "Unassigned" Then
            txtbanner.Text = tmpbanner
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as fetch_password, but for the 'hostname' row.
    ''' </summary>
    Private Function fetch_devicehostname() As String
        Dim dt As New DataTable
        Dim Tmpval As String = ""
        Dim Da As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        Da.Fill(dt)
        For Each Row As DataRow In dt.Rows
            For Each Col As DataColumn In dt.Columns
                If StrComp(Col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    Tmpval = Row.Item(Col)
                    GoTo label0
                End If
            Next
            Exit For
        Next
label0:
        dt.Rows.Clear()
        Return Tmpval
    End Function

    ''' <summary>
    ''' Same lookup as fetch_password, but for the 'banner' row.
    ''' </summary>
    Private Function fetch_bannername() As String
        Dim dt As New DataTable
        Dim Tmpval As String = ""
        Dim Da As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)
        Da.Fill(dt)
        For Each Row As DataRow In dt.Rows
            For Each Col As DataColumn In dt.Columns
                If StrComp(Col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    Tmpval = Row.Item(Col)
                    GoTo label0
                End If
            Next
            Exit For
        Next
label0:
        dt.Rows.Clear()
        Return Tmpval
    End Function
    ''' <summary>
    ''' Finds the device's index in the first column of its rdevtble row. If there is no row, the
    ''' index stays 0. It then lists that device's interfaces from riptbl (column 2), mapped through
    ''' functocheck_waninterfaces, and skips any name containing "LOOPBACK", ignoring case.
    ''' </summary>
    Private Sub fill_interfacetypecombo()
        Dim tmpdevindex As Integer
        Dim tmpiface As String = ""
        Dim rdr0 As OleDb.OleDbDataReader
        Dim cmd0 As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd0.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr0 = cmd0.ExecuteReader
        If rdr0.HasRows = True Then
            rdr0.Read()
            tmpdevindex = rdr0.Item(0)
        End If
        rdr0.Close()
        cboselinterface.Items.Clear()
        ' The index is numeric and is joined directly into the SQL. A device with no row therefore
        ' queries ref=0.
        Dim cmd2 As New OleDb.OleDbCommand("select * from " & riptbl & " where ref=" & tmpdevindex, con)
        rdr0 = cmd2.ExecuteReader
        Do While rdr0.Read
            tmpiface = rdr0.Item(2)
            tmpiface = functocheck_waninterfaces(tmpiface)
            If InStr(UCase(tmpiface), "LOOPBACK") = 0 Then
                cboselinterface.Items.Add(tmpiface)
            End If
        Loop
        rdr0.Close()
    End Sub
    ''' <summary>
    ''' Each checked option sends its command and then passes the same command text to
    ''' checkfor_useranswers1 as the user's answer.
    ''' </summary>
    Private Sub butsavempls_Click(sender As Object, e As EventArgs) Handles butsavempls.Click
        Dim uservalue As String
        If chkenipcef.Checked = True Then
            prompt = "(config)#"
            query_rec = "ip cef"
            multicmdlevelcheck2()
            uservalue = "ip cef"
            checkfor_useranswers1(uservalue)
        End If
        If chkenmplsprot.Checked = True Then
            query_rec = "mpls label protocol LDP"
            multicmdlevelcheck2()
            uservalue = "mpls label protocol LDP"
            checkfor_useranswers1(uservalue)
        End If
        If chkenmplsip.Checked = True Then
            MsgBox("Interface configuration feature is not available for demo version", , "CYDEVEX")
        End If
    End Sub
    ''' <summary>
    ''' Works like checkfor_useranswers, but compares one given string against the correct answer in
    ''' every row of the device, whatever the command name.
    ''' </summary>
    Private Sub checkfor_useranswers1(ByVal tmpuservalue As String)
        Dim tmpcorans As String
        Dim rdr9 As OleDb.OleDbDataReader
        gblnlabsuccess = False
        Dim cmd9 As New OleDb.OleDbCommand("select * from " & "LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd9.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdr9 = cmd9.ExecuteReader
        While rdr9.Read = True
            Dim d As String
            d = CStr(rdr9.Item(1))
            Dim cmdtype As String
            cmdtype = CStr(rdr9.Item(2))
            tmpcorans = CStr(rdr9.Item(3))
            Dim cmdname As String
            cmdname = CStr(rdr9.Item(5))
            If d = deviceused AndAlso UCase(tmpuservalue) = UCase(tmpcorans) Then
                Dim cmd As New OleDb.OleDbCommand("update " & "LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
                cmd.Parameters.AddWithValue("@corans", tmpcorans)
                cmd.ExecuteNonQuery()
                Dim chkans As Boolean = checkfor_corans()
                If chkans = True Then
                    update_labanswerstable()
                End If
            End If
        End While
        rdr9.Close()
    End Sub

    ''' <summary>
    ''' Sends the checked MPLS commands again, then builds the interface command for "mpls ip". A
    ''' validation stop leaves the form open. Otherwise the form closes at the end.
    ''' </summary>
    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        If chkenipcef.Checked = True Then
            prompt = "(config)#"
            query_rec = "ip cef"
            multicmdlevelcheck2()
        End If

        If chkenmplsprot.Checked = True Then
            query_rec = "mpls label protocol LDP"
            multicmdlevelcheck2()
        End If
        If chkenmplsip.Checked = True Then
            If cboselinterface.Text = "" Then
                MsgBox("Select an interface", , "CYDEVEX")
                cboselinterface.Focus()
                Exit Sub
            End If
            Dim tmpifacename As String = cboselinterface.Text
            prompt = "(config)#"
            ' A name containing "." is treated as a subinterface and gets the "point-to-point"
            ' keyword.
            If InStr(tmpifacename, ".") > 0 Then

                query_rec = "interface " & tmpifacename & " point-to-point"
            Else
                Dim tmpslotval As String = ""
                Dim tmpifname As String = ""
                Dim tmpifvalue As String = ""
                Dim tmpportval As String = ""
                Dim farr() As String
                farr = Split(tmpifacename, "/", -1)
                If UBound(farr) > 0 Then
                    ' Rebuilds WAN slot names. For example, "WAN Slot 1/Serial0" splits into "WAN
                    ' Slot 1" and "Serial0", giving slot "1", base "Serial" and port "0", so the
                    ' name becomes "Serial1/0". Parts after the second are ignored.
                    If InStr(UCase(tmpifacename), "WAN SLOT") > 0 Then
                        tmpslotval = Strings.Right(farr(0), 1)
                        tmpifname = farr(1)
                        tmpifvalue = Strings.Left(tmpifname, Len(tmpifname) - 1)
                        tmpportval = Strings.Right(tmpifname, 1)
                        tmpifacename = tmpifvalue & tmpslotval & "/" & tmpportval
                        query_rec = "interface " & tmpifacename
                    Else
                        query_rec = "interface " & tmpifacename
                    End If
                Else
                    query_rec = "interface " & tmpifacename
                End If
            End If
            multicmdlevelcheck2()
            ' "mpls ip" must follow the interface command and is issued at the interface prompt.
            prompt = "(config-if)#"
            query_rec = "mpls ip"
            multicmdlevelcheck2()
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Same hostname and banner flow as butsave_Click. After that it checks the answers and closes,
    ''' but only if both validations passed.
    ''' </summary>
    Private Sub butdevclose_Click(sender As Object, e As EventArgs) Handles butdevclose.Click
        ifacetype = "nill"
        prompt = "(config)#"
        If txthostname.Text <> "" Then
            If validate_hostname(txthostname.Text) = True Then
                query_rec = "hostname " & txthostname.Text
                multicmdlevelcheck2()
            Else
                MsgBox("Enter the valid hostname,minimum 40 characters", , "CYDEVEX")
                txthostname.Text = ""
                txthostname.Focus()
                Exit Sub
            End If
        End If
        If txtbanner.Text <> "" Then
            If validate_bannertext(txtbanner.Text) = False Then
                MsgBox("Enter valid banner text", , "CYDEVEX")

                txtbanner.Text = ""
                txtbanner.Focus()
                Exit Sub
            End If
            If condfor_bannercommand("banner motd " & txtbanner.Text) = False Then
                query_rec = "banner motd #" & txtbanner.Text & "#"
            Else
                query_rec = "banner motd " & txtbanner.Text
            End If
            multicmdlevelcheck2()
        End If
        checkfor_useranswers()
        Close()
    End Sub

    Private Sub butdevcancel_Click(sender As Object, e As EventArgs) Handles butdevcancel.Click
        Close()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Close()
    End Sub

    Private Sub butcancel1_Click(sender As Object, e As EventArgs) Handles butcancel1.Click
        Close()
    End Sub

    Private Sub butclose1_Click(sender As Object, e As EventArgs) Handles butclose1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Discarding every keystroke makes the combo selectable from its list only, so typed values
    ''' never reach the privilege command.
    ''' </summary>
    Private Sub cboprevlevel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboprevlevel.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Blocks typing, so only interfaces loaded by fill_interfacetypecombo can be chosen.
    ''' </summary>
    Private Sub cboselinterface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboselinterface.KeyPress
        e.Handled = True
    End Sub
End Class
