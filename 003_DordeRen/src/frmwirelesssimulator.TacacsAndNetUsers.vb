' Manages the TACACS+ server screens, the local net user screens, and three security views that
' share one panel on the simulator form. TACACS+ methods pick one of three tables from the
' form-level strradiustext code ("tauth", "tacc", "tauthor"). The caption in lbltacacsdes decides
' whether Apply inserts or updates. Local net users go from the grid to an edit panel, opened by
' clicking a name or by New, and Apply validates the fields and then inserts or updates
' tbl_localnetusers, storing "NA" for a blank profile or description. All queries run on the
' form's connection con, which must already be open, and many combo handlers swallow keystrokes so
' those combos change only by picking an item.
Imports System.Data.OleDb
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the TACACS+ fields in a fixed order and stops at the first failure: address present,
    ''' address accepted by CheckValidate, secret present, confirm present, secret alphanumeric,
    ''' secret equals confirm, then numeric port and timeout. The result starts True and only a
    ''' failing branch sets it False, so the caller learns pass or fail and the user sees exactly
    ''' one message. For example, an empty address shows "Please enter server ip address" and
    ''' nothing else is checked.
    ''' </summary>
    Private Function validate_tacacsdetails() As Boolean

        validate_tacacsdetails = True

        If txttacacsserveradd.Text = "" Then
            MsgBox("Please enter server ip address")
            validate_tacacsdetails = False
        Else
            If CheckValidate(txttacacsserveradd.Text) = False Then
                MsgBox("Please enter valid ip address")
                validate_tacacsdetails = False
            Else
                If txttacacssharedsecret.Text = "" Then
                    MsgBox("Shared secret attribute is mandatory,please specify it")
                    validate_tacacsdetails = False
                Else
                    If txttacacsconfirmsharedsecret.Text = "" Then
                        MsgBox("Confirm Shared secret attribute is mandatory,please specify it")
                        validate_tacacsdetails = False
                    Else
                        ' Only the shared secret itself goes through IsAlphaNum1; the confirm
                        ' field just has to equal it.
                        If IsAlphaNum1(txttacacssharedsecret.Text) = False Then
                            MsgBox("Shared secret is alphanumeric")
                            validate_tacacsdetails = False
                        Else
                            Dim strsharedsecret As String = txttacacssharedsecret.Text
                            Dim strconfpassword As String = txttacacsconfirmsharedsecret.Text

                            ' The comparison is case-sensitive, so "Secret1" and "SECRET1" do
                            ' not match.
                            If strsharedsecret <> strconfpassword Then
                                MsgBox("Shared secret doesn't match with confirm shared secret")
                                validate_tacacsdetails = False
                            Else
                                ' VB's IsNumeric accepts any text that converts to a number, so
                                ' "49" passes, "1.5" also passes, and "abc" or an empty box fails.
                                If IsNumeric(txttacacsportnum.Text) = False Then
                                    MsgBox("Portnumber, Invalid value please specify a number")
                                    validate_tacacsdetails = False
                                Else
                                    If IsNumeric(txttacacsservertimeout.Text) = False Then
                                        MsgBox("ServerTimeout, Invalid value please specify a number")
                                        validate_tacacsdetails = False
                                    Else

                                    End If
                                End If
                            End If

                        End If
                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Chooses insert or update purely from the panel caption, which must match one of these
    ''' strings exactly, including the spaces around "&gt;". Any other caption, such as the plain
    ''' list title restored by buttacacsback_Click, makes this do nothing.
    ''' </summary>
    Private Sub insertupdatetacacsdetails()
        Dim strchksavevalue As String = lbltacacsdes.Text

        If strchksavevalue = "TACACS+ Authentication Servers > New" Or strchksavevalue = "TACACS+ Accounting Servers > New" Or strchksavevalue = "TACACS+ Authorization Servers > New" Then
            savetacacsserverdetails()

        ElseIf strchksavevalue = "TACACS+ Authentication Servers > Edit" Or strchksavevalue = "TACACS+ Accounting Servers > Edit" Or strchksavevalue = "TACACS+ Authorization Servers > Edit" Then
            updatetacacsserverdetails()

        End If

    End Sub

    Private Sub savetacacsserverdetails()
        Dim tacacscmd As OleDbCommand
        Dim strtblname As String = ""

        ' Maps the shared strradiustext code to a table name. For any other code strtblname stays
        ' empty and the statement names no table.
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"
        End If

        Dim blnserverstatus As Boolean
        ' Only the exact text "Enabled" stores True; any other text, including an empty combo,
        ' stores False.
        If cbotacacsserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If

        ' OleDb binds parameters by position, not by name, so the AddWithValue calls below must
        ' stay in the same order as the seven ? markers. The "@" names are only labels. Port and
        ' timeout are passed as the raw text from their boxes.
        tacacscmd = New OleDbCommand("insert into " & strtblname & "(serv_index,server_address,sharedsecretformat,sharedsecrettext,portnum,serverstatus,servertimeout) values(?,?,?,?,?,?,?)", con)
        tacacscmd.Parameters.AddWithValue("@servindex", cbotacacsservindex.Text)
        tacacscmd.Parameters.AddWithValue("@serveraddress", txttacacsserveradd.Text)
        tacacscmd.Parameters.AddWithValue("@secretformat", cbotacacssecretformat.Text)
        tacacscmd.Parameters.AddWithValue("@sharedsecret", txttacacssharedsecret.Text)
        tacacscmd.Parameters.AddWithValue("@portnum", txttacacsportnum.Text)
        tacacscmd.Parameters.AddWithValue("@serverstatus", blnserverstatus)
        tacacscmd.Parameters.AddWithValue("@servertimeout", txttacacsservertimeout.Text)
        tacacscmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Uses the same table mapping and status conversion as savetacacsserverdetails.
    ''' </summary>
    Private Sub updatetacacsserverdetails()
        Dim tacacscmd As OleDbCommand
        Dim strtblname As String = ""
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"
        End If

        Dim blnserverstatus As Boolean
        If cbotacacsserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If

        ' Rows are matched by server_address, so the address acts as the row key. Only the secret,
        ' the status and the timeout are rewritten; the index, format and port keep their stored
        ' values. The address parameter is added last because it fills the WHERE marker, which is
        ' the last ? in the text.
        tacacscmd = New OleDbCommand("update " & strtblname & " set sharedsecrettext=?,serverstatus=?,servertimeout=? where server_address=?", con)
        tacacscmd.Parameters.AddWithValue("@sharedsecret", txttacacssharedsecret.Text)
        tacacscmd.Parameters.AddWithValue("@serverstatus", blnserverstatus)
        tacacscmd.Parameters.AddWithValue("@servertimeout", txttacacsservertimeout.Text)
        tacacscmd.Parameters.AddWithValue("@serveraddress", txttacacsserveradd.Text)
        tacacscmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Counts rows by reading the whole table one record at a time. The implicit function result
    ''' starts at 0 and rises by one per row, so an empty table gives 0.
    ''' </summary>
    Private Function check_numofentries() As Integer
        Dim tacacscmd As OleDbCommand
        Dim tacacsdr As OleDbDataReader
        Dim strtblname As String = ""

        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"
        End If

        tacacscmd = New OleDbCommand("select * from " & strtblname, con)
        tacacsdr = tacacscmd.ExecuteReader
        While tacacsdr.Read
            check_numofentries = check_numofentries + 1
        End While
        tacacsdr.Close()

    End Function

    ''' <summary>
    ''' Offers only the server indexes 1 to 3 not yet used in the current table. For example, if
    ''' rows with serv_index 1 and 3 exist, the combo lists just 2 and selects it. If all three are
    ''' taken, the combo stays empty and no item is selected.
    ''' </summary>
    Private Sub proctofill_tacacsservind()
        Dim tacacscmd As OleDbCommand
        Dim strtblname As String = ""

        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"
        End If
        cbotacacsservindex.Items.Clear()
        For j As Integer = 1 To 3
            If check_servindexist_intacacstable(strtblname, j) = False Then
                cbotacacsservindex.Items.Add(j)
            End If
        Next

        If cbotacacsservindex.Items.Count > 0 Then
            cbotacacsservindex.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Reports whether any row in strtblname has serv_index j, using HasRows without reading a
    ''' record. j is an Integer, so the text added to the SQL is digits only. Each call opens and
    ''' closes its own reader, so filling the index combo runs three queries.
    ''' </summary>
    Private Function check_servindexist_intacacstable(ByVal strtblname As String, ByVal j As Integer) As Boolean
        Dim tacacscmd As OleDbCommand
        Dim tacacsadr As OleDbDataReader

        tacacscmd = New OleDbCommand("select * from " & strtblname & " where serv_index=" & j, con)
        tacacsadr = tacacscmd.ExecuteReader
        If tacacsadr.HasRows = True Then
            check_servindexist_intacacstable = True
        Else
            check_servindexist_intacacstable = False
        End If
        tacacsadr.Close()
    End Function


    ''' <summary>
    ''' Returns from the New/Edit panel to the list. Restoring the plain list caption also means
    ''' insertupdatetacacsdetails does nothing until a New or Edit caption is set again. The grid is
    ''' moved back to its list position and reloaded so that saved changes appear.
    ''' </summary>
    Private Sub buttacacsback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttacacsback.Click
        If strradiustext = "tauth" Then
            lbltacacsdes.Text = "TACACS+ Authentication Servers"
        ElseIf strradiustext = "tacc" Then
            lbltacacsdes.Text = "TACACS+ Accounting Servers"
        ElseIf strradiustext = "tauthor" Then
            lbltacacsdes.Text = "TACACS+ Authorization Servers"
        End If

        paneltacacsnew.Visible = False
        buttacacsback.Visible = False
        buttacacsnew.Text = "New"
        dgtacacs.Visible = True
        dgtacacs.Location = New Point(35, 54)
        proctodisplay_tacacs_detailsongrid()

    End Sub

    ''' <summary>
    ''' Swallows Delete here and every character in KeyPress below, so this combo's text can change
    ''' only by choosing an item from its list. The other combos below repeat this pair of handlers.
    ''' </summary>
    Private Sub cbotacacsservindex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbotacacsservindex.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Both branches set Handled, so Backspace and every other typed character are discarded alike.
    ''' </summary>
    Private Sub cbotacacsservindex_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotacacsservindex.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cbotacacssecretformat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbotacacssecretformat.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbotacacssecretformat_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotacacssecretformat.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cbotacacsserverstatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbotacacsserverstatus.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbotacacsserverstatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotacacsserverstatus.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the other views through procto_vis_inviscontrols, shows the list panel filling the
    ''' area with the edit panel hidden, then loads the grid.
    ''' </summary>
    Private Sub proctofetch_localnetusers()
        procto_vis_inviscontrols()

        panellocalnetusers1.Visible = False
        panellocalnetusers.Visible = True
        panellocalnetusers.Dock = DockStyle.Fill
        panellocalnetusers.Location = New Point(3, 3)
        fetch_localnetusersdetails()
    End Sub

    Private Sub fetch_localnetusersdetails()


        ' Clearing first lets the counter j, which starts at 0, match the index of each row added
        ' below. For example, three records fill rows 0, 1 and 2.
        dglocalnetusers.Rows.Clear()


        Dim wladpcmd As OleDbCommand
        Dim wlandr As OleDbDataReader

        Dim strtxtusername As String
        Dim strtxtnwanprofile As String
        Dim strtxtnetguestusr As String

        Dim blnnetguestusr As Boolean

        Dim strtxtdescprofile As String

        Dim j As Integer


        wladpcmd = New OleDbCommand("select * from tbl_localnetusers ", con)
        wlandr = wladpcmd.ExecuteReader
        While wlandr.Read
            dglocalnetusers.Rows.Add()

            strtxtusername = wlandr.Item("localnetusername")
            ' The profile is shown as stored, so a saved "NA" appears as "NA", while an "NA"
            ' description is shown as "-".
            strtxtnwanprofile = wlandr.Item("localnetwanprofile")
            blnnetguestusr = wlandr.Item("localnetguestuser")
            strtxtdescprofile = wlandr.Item("localnetdescription")
            If strtxtdescprofile = "NA" Then
                strtxtdescprofile = "-"
            End If

            ' Converts the stored guest flag to "Yes" or "No" for the grid.
            If blnnetguestusr = True Then
                strtxtnetguestusr = "Yes"
            Else
                strtxtnetguestusr = "No"
            End If

            dglocalnetusers.Rows(j).Cells(0).Value = strtxtusername
            dglocalnetusers.Rows(j).Cells(1).Value = strtxtnwanprofile
            dglocalnetusers.Rows(j).Cells(2).Value = strtxtnetguestusr
            dglocalnetusers.Rows(j).Cells(3).Value = strtxtdescprofile
            j = j + 1

        End While
        wlandr.Close()

    End Sub
    Private Sub cbonetwanprofile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbonetwanprofile.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbonetwanprofile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbonetwanprofile.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only clicks in column 0, the user name, open the editor. The row comes from CurrentRow
    ''' rather than from the event arguments, and an empty name cell does nothing. The name box
    ''' becomes read-only in Edit mode because the update finds the row by that name.
    ''' </summary>
    Private Sub dglocalnetusers_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dglocalnetusers.CellContentClick
        Dim strvalue As String
        Dim rownumber As Integer = 0

        If dglocalnetusers.Rows.Count > 0 Then
            If dglocalnetusers.CurrentCell.ColumnIndex = 0 Then
                rownumber = dglocalnetusers.CurrentRow.Index
                strvalue = dglocalnetusers.Rows(rownumber).Cells(0).Value
                If strvalue <> "" Then
                    lbllocalnetusers.Text = "Local Net Users > Edit"
                    butlocnetusernew.Text = "Back"
                    dglocalnetusers.Visible = False
                    panellocalnetusers1.Visible = True
                    panellocalnetusers1.Location = New Point(20, 62)
                    txtnetusername.ReadOnly = True
                    txtnetusername.BorderStyle = BorderStyle.None
                    txtnetusername.BackColor = Color.Snow
                    ' Resets the certificate issuer combo to its first item each time a user is
                    ' opened for editing.
                    cboeapcertissuer.SelectedIndex = 0
                    fetch_localnetuserdetails1(strvalue)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads one user by name through a parameterized query into the edit panel. If no row matches,
    ''' the fields keep whatever they held before.
    ''' </summary>
    Private Sub fetch_localnetuserdetails1(ByVal strusername As String)
        Dim wladpcmd As OleDbCommand
        Dim wlandr As OleDbDataReader

        Dim strtxtpassword As String

        wladpcmd = New OleDbCommand("select * from tbl_localnetusers where localnetusername=?", con)
        wladpcmd.Parameters.AddWithValue("@username", strusername)
        wlandr = wladpcmd.ExecuteReader
        If wlandr.HasRows = True Then
            wlandr.Read()

            txtnetusername.Text = strusername

            strtxtpassword = wlandr.Item("localnetpassword")

            ' The stored password fills both boxes, so the match check in Apply passes unless the
            ' user changes one of them.
            txtnetpassword.Text = strtxtpassword
            txtnetconfirmpassword.Text = strtxtpassword

            Dim blnguestusr As Boolean = wlandr.Item("localnetguestuser")
            If blnguestusr = True Then
                chknetguestuser.Checked = True
            Else
                chknetguestuser.Checked = False
            End If

            Dim strtxtwanprofile As String = wlandr.Item("localnetwanprofile")
            ' "NA" means no profile was saved. The combo is then emptied, and on this
            ' Edit path the profile list is not reloaded.
            If strtxtwanprofile <> "NA" Then
                cbonetwanprofile.Text = strtxtwanprofile
            Else
                cbonetwanprofile.Text = ""
            End If

            ' A stored "NA" becomes an empty box. On save an empty box becomes "NA" again, so a
            ' description that was never set survives editing unchanged.
            Dim strtxtdescprofile As String = wlandr.Item("localnetdescription")
            If strtxtdescprofile = "NA" Then
                txtnetdescription.Text = ""
            Else
                txtnetdescription.Text = strtxtdescprofile

            End If
        End If
        wlandr.Close()
    End Sub

    ''' <summary>
    ''' The button toggles on its own caption. New clears the fields, makes the name editable, sets
    ''' the New caption that Apply checks, and loads the profile list. Back returns to the grid and
    ''' reloads it, which is how saved changes become visible.
    ''' </summary>
    Private Sub butlocnetusernew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butlocnetusernew.Click
        If butlocnetusernew.Text = "New" Then
            butlocnetusernew.Text = "Back"
            dglocalnetusers.Visible = False
            panellocalnetusers1.Visible = True
            panellocalnetusers1.Location = New Point(20, 62)
            txtnetusername.ReadOnly = False
            txtnetusername.BorderStyle = BorderStyle.Fixed3D
            txtnetusername.BackColor = Color.FromKnownColor(KnownColor.Window)
            txtnetusername.Text = ""
            txtnetpassword.Text = ""
            txtnetconfirmpassword.Text = ""
            chknetguestuser.Checked = False
            txtnetdescription.Text = ""
            lbllocalnetusers.Text = "Local Net Users > New"
            fillwlanprofiles()
        ElseIf butlocnetusernew.Text = "Back" Then
            butlocnetusernew.Text = "New"
            dglocalnetusers.Visible = True
            panellocalnetusers1.Visible = False
            lbllocalnetusers.Text = "Local Net Users"
            fetch_localnetusersdetails()
        End If
    End Sub

    ''' <summary>
    ''' The empty-name check runs only in New mode, because in Edit mode the name was loaded and
    ''' cannot be changed. The remaining checks run in order: name alphanumeric, password present,
    ''' password alphanumeric, password equals confirm. The caption then picks insert or update.
    ''' Apply does not refresh the grid; Back does.
    ''' </summary>
    Private Sub butlocnetuserapply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butlocnetuserapply.Click
        If lbllocalnetusers.Text = "Local Net Users > New" Then
            If txtnetusername.Text = "" Then
                MsgBox("Please enter user name")
                txtnetusername.Focus()
                Exit Sub
            End If
        End If

        If IsAlphaNum1(txtnetusername.Text) = False Then
            MsgBox("User name is alphanumeric")
        Else
            If txtnetpassword.Text = "" Then
                MsgBox("Enter password")
                txtnetpassword.Focus()
            Else
                If IsAlphaNum1(txtnetpassword.Text) = False Then
                    MsgBox("Password is alphanumeric")
                    txtnetpassword.Focus()
                Else

                    Dim strpassword As String = txtnetpassword.Text
                    Dim strconfpassword As String = txtnetconfirmpassword.Text

                    ' As with the shared secret, the comparison is case-sensitive: "Pass1" does
                    ' not match "PASS1".
                    If strpassword = strconfpassword Then
                        If lbllocalnetusers.Text = "Local Net Users > New" Then
                            proctoinsertlocalnetuserdetails()
                        ElseIf lbllocalnetusers.Text = "Local Net Users > Edit" Then
                            proctoupdatelocalnetuserdetails()
                        End If
                    Else
                        MsgBox("Password and confirm password should match")
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub proctoinsertlocalnetuserdetails()


        Dim wladdcmd As OleDbCommand

        Dim blnguestusr As Boolean

        Dim strnwanprofile As String = ""
        Dim strusrdescription As String = ""


        ' The checkbox state becomes the Boolean guest flag stored in the table.
        If chknetguestuser.Checked = True Then
            blnguestusr = True
        Else
            blnguestusr = False
        End If

        ' A blank profile or description is stored as the "NA" marker, which the readers above
        ' turn back into "-" or an empty box.
        If cbonetwanprofile.Text = "" Then
            strnwanprofile = "NA"
        Else
            strnwanprofile = cbonetwanprofile.Text
        End If

        If txtnetdescription.Text = "" Then
            strusrdescription = "NA"
        Else
            strusrdescription = txtnetdescription.Text
        End If

        ' The parameters are positional, so the five AddWithValue calls follow the column order in
        ' the statement.
        wladdcmd = New OleDbCommand("insert into tbl_localnetusers(localnetusername,localnetpassword,localnetguestuser,localnetwanprofile,localnetdescription) values(?,?,?,?,?)", con)
        wladdcmd.Parameters.AddWithValue("@username", txtnetusername.Text)
        wladdcmd.Parameters.AddWithValue("@password", txtnetpassword.Text)
        wladdcmd.Parameters.AddWithValue("@guestuser", blnguestusr)
        wladdcmd.Parameters.AddWithValue("@wanprofile", strnwanprofile)
        wladdcmd.Parameters.AddWithValue("@description", strusrdescription)
        wladdcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Uses the same guest flag and "NA" conversions as the insert, so New and Edit store values
    ''' the same way.
    ''' </summary>
    Private Sub proctoupdatelocalnetuserdetails()
        Dim wlanupdcmd As OleDbCommand

        Dim blnguestusr As Boolean

        Dim strnwanprofile As String = ""
        Dim strusrdescription As String = ""

        If chknetguestuser.Checked = True Then
            blnguestusr = True
        Else
            blnguestusr = False
        End If

        If cbonetwanprofile.Text = "" Then
            strnwanprofile = "NA"
        Else
            strnwanprofile = cbonetwanprofile.Text
        End If

        If txtnetdescription.Text = "" Then
            strusrdescription = "NA"
        Else
            strusrdescription = txtnetdescription.Text
        End If

        ' The name is added last because it fills the WHERE marker, and the name itself is never
        ' rewritten.
        wlanupdcmd = New OleDbCommand("update tbl_localnetusers set localnetpassword=?,localnetguestuser=?,localnetwanprofile=?,localnetdescription=? where localnetusername=?", con)
        wlanupdcmd.Parameters.AddWithValue("@password", txtnetpassword.Text)
        wlanupdcmd.Parameters.AddWithValue("@guestuser", blnguestusr)
        wlanupdcmd.Parameters.AddWithValue("@wanprofile", strnwanprofile)
        wlanupdcmd.Parameters.AddWithValue("@description", strusrdescription)
        wlanupdcmd.Parameters.AddWithValue("@username", txtnetusername.Text)
        wlanupdcmd.ExecuteNonQuery()

    End Sub


    ''' <summary>
    ''' Refills the profile combo with every wlanprofname in tbl_wlans and selects the first one if
    ''' any exist. It is called from the New path, which is why a new user gets a profile chosen by
    ''' default.
    ''' </summary>
    Private Sub fillwlanprofiles()
        cbonetwanprofile.Items.Clear()
        Dim wlanprofcmd As OleDbCommand
        Dim wlanprofdr As OleDbDataReader
        wlanprofcmd = New OleDbCommand("select * from tbl_wlans ", con)
        wlanprofdr = wlanprofcmd.ExecuteReader
        While wlanprofdr.Read
            cbonetwanprofile.Items.Add(wlanprofdr.Item("wlanprofname"))
        End While
        wlanprofdr.Close()

        If cbonetwanprofile.Items.Count > 0 Then
            cbonetwanprofile.SelectedIndex = 0
        End If
    End Sub



    Private Sub cboeapcertissuer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboeapcertissuer.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cboeapcertissuer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboeapcertissuer.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cboeapprofname_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboeapprofname.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub
    Private Sub cboeapprofname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboeapprofname.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub



    Private Sub cbopreauthacl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbopreauthacl.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbopreauthacl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbopreauthacl.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The three security views share panelsecuritymacfilter and its controls, so each view sets
    ''' the visibility and text of the controls it uses. Anything a view does not set keeps the
    ''' state left by the previous view. This view shows the compatibility and delimiter combos, the
    ''' local filter grid and the Apply and New buttons, and hides the search controls.
    ''' </summary>
    Private Sub proctoenable_macfiltering()
        procto_vis_inviscontrols()

        panelsecuritymacfilter.Visible = True
        panelsecuritymacfilter.Dock = DockStyle.Fill
        panelsecuritymacfilter.Location = New Point(3, 3)
        panelsecuritymacfilter.AutoScroll = True
        txtsecmacfiltersearch.Visible = False
        butsecmacfiltersearch.Visible = False
        lblsecmacfiltertext.Text = "MAC Filtering"


        lblsecmacfilter1.Visible = True
        lblsecmacfilter1.Text = "RADIUS Compatibility Mode"
        cbosecmacfilter1.Visible = True
        cbosecmacfilter1.SelectedIndex = 0


        lblsecmacfilter2.Visible = True
        lblsecmacfilter2.Text = "MAC Delimiter"
        cbosecmacfilter2.Visible = True
        ' Clearing before adding keeps repeat visits from listing the four delimiters twice.
        cbosecmacfilter2.Items.Clear()
        cbosecmacfilter2.Items.Add("No Delimiter")
        cbosecmacfilter2.Items.Add("Colon")
        cbosecmacfilter2.Items.Add("Hyphen")
        cbosecmacfilter2.Items.Add("Single Hyphen")
        cbosecmacfilter2.SelectedIndex = 0


        lblsecmacfilter3.Visible = True
        lblsecmacfilter3.Location = New Point(345, 62)

        lblseclocalmacfilters.Visible = True
        lblseclocalmacfilters.Text = "Local MAC Filters"
        lblseclocalmacfilters.ForeColor = Color.FromKnownColor(KnownColor.ButtonShadow)
        lblseclocalmacfilters.Font = New Font("Times New Roman", 12, FontStyle.Bold)


        dgsecmacfilter.Visible = True
        butsecmacfilterapply.Visible = True
        butsecmacfilternew.Visible = True
        chksecmacfilter1.Visible = False



    End Sub

    Private Sub cbosecmacfilter1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosecmacfilter1.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub
    Private Sub cbosecmacfilter1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosecmacfilter1.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cbosecmacfilter2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosecmacfilter2.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub
    Private Sub cbosecmacfilter2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosecmacfilter2.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Repurposes the shared search box and label as a MAC address search at a different position.
    ''' The header label becomes a two-line column heading in place of a grid, and the grid and
    ''' Apply are hidden.
    ''' </summary>
    Private Sub proctoenable_disabledclients()
        procto_vis_inviscontrols()

        panelsecuritymacfilter.Visible = True
        panelsecuritymacfilter.Dock = DockStyle.Fill
        panelsecuritymacfilter.Location = New Point(3, 3)
        panelsecuritymacfilter.AutoScroll = True
        txtsecmacfiltersearch.Visible = True
        txtsecmacfiltersearch.Text = ""
        txtsecmacfiltersearch.Location = New Point(198, 55)
        butsecmacfiltersearch.Visible = True
        lblsecmacfiltertext.Text = "Disabled Clients"

        lblsecmacfilter1.Visible = True
        lblsecmacfilter1.Text = "Search by MAC Address"
        cbosecmacfilter1.Visible = False

        lblsecmacfilter2.Visible = False
        cbosecmacfilter2.Visible = False

        lblsecmacfilter3.Visible = False

        lblseclocalmacfilters.Visible = True
        lblseclocalmacfilters.Text = "MAC Address          Description" & vbCrLf & "-----------------------------------------"
        lblseclocalmacfilters.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
        lblseclocalmacfilters.Font = New Font("Times New Roman", 10, FontStyle.Regular)


        dgsecmacfilter.Visible = False
        butsecmacfilterapply.Visible = False
        butsecmacfilternew.Visible = True
        chksecmacfilter1.Visible = False


    End Sub

    ''' <summary>
    ''' Repurposes the search box as the entry for the maximum number of logins per user name, at
    ''' yet another position. The delimiter and compatibility controls are hidden, and Apply is
    ''' shown while New is hidden.
    ''' </summary>
    Private Sub proctoenable_userloginpolicies()
        procto_vis_inviscontrols()

        panelsecuritymacfilter.Visible = True
        panelsecuritymacfilter.Dock = DockStyle.Fill
        panelsecuritymacfilter.Location = New Point(3, 3)
        panelsecuritymacfilter.AutoScroll = True
        butsecmacfiltersearch.Visible = False
        lblsecmacfiltertext.Text = "User Policies"

        lblsecmacfilter1.Visible = True
        lblsecmacfilter1.Text = "Max Concurrent Logins for a user name"
        txtsecmacfiltersearch.Visible = True
        ' The Integer 0 is converted to the text "0", so every visit resets the limit shown to 0.
        txtsecmacfiltersearch.Text = 0
        txtsecmacfiltersearch.Location = New Point(279, 54)
        cbosecmacfilter1.Visible = False

        lblsecmacfilter2.Visible = False
        cbosecmacfilter2.Visible = False

        lblsecmacfilter3.Visible = False

        lblseclocalmacfilters.Visible = True
        lblseclocalmacfilters.Text = "When using 802.1x security make sure max-login-ignore-identity-response is disabled"
        lblseclocalmacfilters.ForeColor = Color.FromKnownColor(KnownColor.Highlight)
        lblseclocalmacfilters.Font = New Font("Times New Roman", 9, FontStyle.Italic)


        dgsecmacfilter.Visible = False
        butsecmacfilterapply.Visible = True
        butsecmacfilternew.Visible = False
        chksecmacfilter1.Visible = False
    End Sub

End Class
