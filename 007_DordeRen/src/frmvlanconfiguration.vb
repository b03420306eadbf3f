' Lets the user edit VLANs and VTP settings for the selected switch, then sends them as commands
' and checks them against a lab answer key. On load, the grid is filled from vlan_info for the
' device's index. The VTP password, mode and domain are read from the device's column in the
' config-variable table. Add and delete change the grid, but delete also removes the row from
' vlan_info at once and scores a "delete#N" answer. OK walks every grid row and then the VTP
' fields, setting the shared prompt and query_rec before each multicmdlevelcheck2 call and scoring
' a "key#value" string through checkfor_userans, which can mark the lab successful.
Imports System.Data.OleDb
Public Class frmvlanconfiguration
    '''''''''''''''''Events on button clicks''''''''''''''
    'on button add click
    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        Dim intvlan, intlen, i, k As Integer
        Dim strvlanname, strtmp As String
        ' Every switch action on this form requires dev_used_ind to be 2; the messages treat any
        ' other value as a device that is not a switch.
        If dev_used_ind = 2 Then
            If txtvlannumber.Text <> "" Then

                ' The range check runs before the name check, so an out-of-range number is
                ' reported even when the name is also bad.
                If condfor_vlannumber() = False Then
                    MsgBox("Invalid Vlan number(value between 1 - 1005)", , "CYDEVEX")
                    txtvlannumber.Text = ""
                    txtvlannumber.Focus()
                    Exit Sub
                End If

                ' The name is optional; a blank name is replaced by a zero-padded default in
                ' add_vlandetailsto_grid.
                If txtvlanname.Text <> "" Then
                    If condtocheck_vlanname(txtvlanname.Text) = False Then
                        MsgBox("Enter valid vlan name", , "CYDEVEX")
                        txtvlanname.Text = ""
                        txtvlanname.Focus()
                        Exit Sub
                    End If

                End If

                If txtvlannumber.Text = "" And txtvlanname.Text <> "" Then
                    MsgBox("Enter the vlan number", , "CYDEVEX")
                    txtvlannumber.Focus()
                    Exit Sub
                End If

                ' Val reads only leading digits, and the KeyPress handler limits typing to digits,
                ' so this is normally the whole number entered.
                intvlan = Val(txtvlannumber.Text)
                ' VLAN 1 is refused as the default VLAN, and a number already in column 0 of the
                ' grid is refused, so this path never adds a duplicate number.
                If checkvlanexists() = False And intvlan <> 1 Then
                    add_vlandetailsto_grid()
                ElseIf checkvlanexists() = False And intvlan = 1 Then
                    MsgBox("VLAN " & intvlan & "is the default vlan give a different number", , "CYDEVEX")
                    Exit Sub
                ElseIf checkvlanexists() = True Then
                    MsgBox("This Vlan number already exists,give a different number", , "CYDEVEX")
                    Exit Sub
                End If

            Else
                MsgBox("Enter the vlan number", , "CYDEVEX")
                txtvlannumber.Focus()
                Exit Sub
            End If

        Else
            MsgBox("Please select the proper device for configuration", , "CYDEVEX")
            Exit Sub
        End If


    End Sub
    'checks if vlannumber specified by the user already exists in the datagrid
    Private Function checkvlanexists() As Boolean
        Dim i, intvlannum As Integer
        intvlannum = Val(txtvlannumber.Text)
        checkvlanexists = False
        ' Scans the rows and stops at the first match; an empty grid gives False.
        For i = 0 To dgvlandet.Rows.Count - 1
            ' Column 0 holds the number as text in both added and fetched rows, so CInt converts
            ' it before it is compared with Val of the text box.
            If CInt(dgvlandet.Rows(i).Cells(0).Value) = intvlannum Then
                checkvlanexists = True
                Exit For
            End If
        Next i

    End Function

    'add the vlan name and number to the datagrid
    Private Sub add_vlandetailsto_grid()
        Dim strvlanname, strvlanno As String
        Dim tmpcount, j As Integer

        tmpcount = 0

        ' A VLAN is added only when the stored mode for this device is not client and the combo
        ' box currently reads "server" or "transparent".
        If vtpmode_check() = True And (cbovtpmode.Text = "server" Or cbovtpmode.Text = "transparent") Then

            ' Default name example: "7" has length 1, so the loop runs for j = 1, 2, 3 and adds
            ' three zeros, giving VLAN0007; "100" gives VLAN0100; "1005" has length 4, so the loop
            ' does not run and the name is VLAN1005.
            If txtvlanname.Text = "" Then
                strvlanno = txtvlannumber.Text
                strvlanname = strvlanno

                tmpcount = Len(strvlanname)
                For j = tmpcount To 3
                    strvlanname = "0" & strvlanname
                Next

                strvlanname = "VLAN" & strvlanname
            Else
                strvlanno = txtvlannumber.Text
                strvlanname = txtvlanname.Text
            End If

            ' The new row's index equals the old row count, so the count is read before Rows.Add.
            tmpcount = dgvlandet.Rows.Count
            dgvlandet.Rows.Add()
            dgvlandet.Rows(tmpcount).Cells(0).Value = strvlanno
            dgvlandet.Rows(tmpcount).Cells(1).Value = strvlanname
        Else
            MsgBox("switch should be either in server or transparent mode to configure vlan", , "CYDEVEX")
        End If


    End Sub


    'fetch the vlan records configured in that switch
    Private Sub fetch_vlandetails()
        Dim intdevindex, intvlannum As Integer
        Dim strvlanname As String
        Dim rcount As Integer

        ' The index links vlan_info rows to this device through ref_dev; it is 0 when the device
        ' name is not found.
        intdevindex = functoret_devindex()

        Dim strsql As OleDbCommand
        Dim reader As OleDbDataReader

        strsql = New OleDbCommand("select * from vlan_info where ref_dev=" & intdevindex, con)
        reader = strsql.ExecuteReader()

        ' rcount starts at 0 and points at the row just added, which matches the grid only when it
        ' starts empty; the Load handler clears the grid first for this reason.
        While reader.Read()
            dgvlandet.Rows.Add()
            ' Column 0 is the VLAN number and column 1 its name; the number is stored in the grid
            ' as text, the same as rows added by hand.
            intvlannum = reader.Item(0)
            strvlanname = reader.Item(1)

            dgvlandet.Rows(rcount).Cells(0).Value = CStr(intvlannum)
            dgvlandet.Rows(rcount).Cells(1).Value = strvlanname
            rcount = rcount + 1

        End While
        reader.Close()


    End Sub
    'fetch the vtp details of the device
    Private Sub fetch_vtpdetails()
        Dim dtable As New DataTable
        Dim ad As OleDbDataAdapter

        Dim strpassword, strmode, strdomain As String
        strpassword = ""
        strmode = ""
        strdomain = ""

        ' The table has one row per config variable and one column per device, so the value comes
        ' from the column whose name equals deviceused exactly (binary StrComp).
        ad = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_pass' ", con)
        ad.Fill(dtable)
        For Each row As DataRow In dtable.Rows
            For Each col As DataColumn In dtable.Columns
                If StrComp(col.ColumnName, deviceused) = 0 Then
                    strpassword = row(col)
                    Exit For
                End If
            Next
        Next
        ' NA marks an unset value, and the text box is then left as it was.
        If strpassword <> "NA" Then
            txtpassword.Text = strpassword
        End If

        ' Clearing only the rows keeps the columns, so the next Fill uses the same schema.
        dtable.Rows.Clear()

        ad = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        ad.Fill(dtable)
        For Each row As DataRow In dtable.Rows
            For Each col As DataColumn In dtable.Columns
                If StrComp(col.ColumnName, deviceused) = 0 Then
                    strmode = row(col)
                    Exit For
                End If
            Next
        Next

        ' The mode is copied without the NA check, so whatever is stored, NA included, is shown in
        ' the combo box.
        cbovtpmode.Text = strmode
        dtable.Rows.Clear()

        ad = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_domain' ", con)
        ad.Fill(dtable)
        For Each row As DataRow In dtable.Rows
            For Each col As DataColumn In dtable.Columns
                If StrComp(col.ColumnName, deviceused) = 0 Then
                    strdomain = row(col)
                    Exit For
                End If
            Next
        Next
        If strdomain <> "NA" Then
            txtdomainname.Text = strdomain
        End If

    End Sub

    'from the device name  identify the index and return it for easy fetch out in db
    Private Function functoret_devindex() As Integer
        Dim reader As OleDbDataReader
        Dim sqlcmd As OleDbCommand
        ' deviceused is bound as a parameter, with Nothing replaced by an empty string.
        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = sqlcmd.ExecuteReader()
        ' Only the first matching row is read; with none, the function returns the Integer default
        ' of 0.
        If reader.HasRows() Then
            reader.Read()
            functoret_devindex = reader.Item(0)
        End If
        reader.Close()
    End Function

    'used to validate vlan name
    Private Function condtocheck_vlanname(ByVal cmdval As String) As Boolean
        Dim intlength, tmpintascii, j As Integer
        Dim blnvalid As Boolean

        intlength = Len(cmdval)
        ' Each pass tests the first character and then drops it with Right, so the loop walks the
        ' string from left to right. Only ASCII 48-57, 65-90 and 97-122 (digits and English
        ' letters) pass; "v10" is valid, and "v-10" stops at "-".
        For j = 1 To Len(cmdval)
            tmpintascii = Asc(Microsoft.VisualBasic.Left(cmdval, 1))

            If (tmpintascii >= 48 And tmpintascii <= 57) Or (tmpintascii >= 65 And tmpintascii <= 90) Or (tmpintascii >= 97 And tmpintascii <= 122) Then
                blnvalid = True
            Else
                blnvalid = False
                Exit For
            End If

            cmdval = Microsoft.VisualBasic.Right(cmdval, Len(cmdval) - 1)

        Next

        ' An empty string never enters the loop, so blnvalid stays False and the string is
        ' rejected; otherwise up to 40 valid characters are accepted.
        condtocheck_vlanname = False
        If intlength <= 40 And blnvalid = True Then
            condtocheck_vlanname = True
        End If

    End Function
    'used to validate the vlan number
    Private Function condfor_vlannumber() As Boolean
        ' Example: "0" and "1006" fail, while "1" and "1005" pass; empty text gives Val 0 and
        ' fails.
        If Val(txtvlannumber.Text) >= 1 And Val(txtvlannumber.Text) <= 1005 Then
            condfor_vlannumber = True
        Else
            condfor_vlannumber = False
        End If
    End Function

    'developed to add only numeric values in vlan number field
    Private Sub txtvlannumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtvlannumber.KeyPress
        ' Control characters are allowed so that Backspace and similar keys still edit the box.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub


    ''''''''''''''''''''''''form events'''''''''''''''''

    'on form close condition 
    Private Sub frmvlanconfiguration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close clears the shared running flag; other close reasons leave it
        ' set.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub


    'initially load all the master vlan records 
    Private Sub frmvlanconfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: the grid must be empty before fetch_vlandetails because of its row
        ' counter; the VTP fields are read separately afterwards.
        dgvlandet.Rows.Clear()
        fetch_vlandetails()
        fetch_vtpdetails()
    End Sub

    'to delete a vlan record
    Private Sub butdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdelete.Click
        Dim i, selindex, ch, intvlannum As Integer
        Dim strvlanname, strsp As String
        selindex = -1

        If dev_used_ind = 2 Then
            If dgvlandet.Rows.Count > 0 Then
                If dgvlandet.Rows.Count = 0 Then
                    MsgBox("No rows to delete")
                    Exit Sub
                End If

                ' Only the first selected row is handled. It is scored as "delete#N", removed from
                ' vlan_info and then from the grid, and the loop ends because the removal shifts
                ' the row indices.
                For i = 0 To dgvlandet.Rows.Count - 1
                    If dgvlandet.Rows(i).Selected = True Then
                        ch = dgvlandet.CurrentRow.Index
                        selindex = i
                        intvlannum = dgvlandet.Rows(i).Cells(0).Value

                        strsp = "delete#" & intvlannum
                        checkfor_userans(strsp)
                        delete_vlandetails(intvlannum)
                        dgvlandet.Rows.Remove(dgvlandet.Rows(i))


                        Exit For
                    End If
                Next

                If selindex = -1 Then
                    MsgBox("Please select a row to delete")
                    Exit Sub
                End If
            Else : MsgBox("Vlan is not configured , or there is no rows to delete", , "CYDEVEX")
                Exit Sub
            End If

        End If

    End Sub
    'delete details of the deleted passed vlan no from the vlan_info table
    Private Sub delete_vlandetails(ByVal intvlannum As Integer)
        Dim sqlcmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim blnrecexists As Boolean
        blnrecexists = False
        Dim intdevindex As Integer = functoret_devindex()
        ' Reads every VLAN of this device and deletes only when the number is found, so a row that
        ' exists only in the grid causes no delete statement.
        sqlcmd = New OleDbCommand("SELECT * from vlan_info where ref_dev=?", con)
        sqlcmd.Parameters.AddWithValue("?", intdevindex)
        reader = sqlcmd.ExecuteReader()
        While reader.Read()
            If intvlannum = reader.Item(0) Then
                blnrecexists = True
                Exit While
            End If
        End While
        reader.Close()

        If blnrecexists = True Then
            ' The VLAN number is an Integer, so joining it into the SQL text adds only digits; the
            ' device index is bound as a parameter.
            sqlcmd = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & intvlannum & " and ref_dev=?", con)
            sqlcmd.Parameters.AddWithValue("?", intdevindex)
            sqlcmd.ExecuteNonQuery()
        End If

    End Sub
    'on click ok decides to configure the vlan details and vtp details or not
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim i As Integer
        Dim intvlannum, strvlanname, strpwd, strdomain As String

        If dev_used_ind = 2 Then

            ' Each command sets the shared prompt and query_rec before calling
            ' multicmdlevelcheck2, then scores the matching answer key. Example: row 10 named
            ' VLAN0010 sends "vlan 10 name VLAN0010" and scores "10#VLAN0010".
            prompt = "(vlan)#"
            If dgvlandet.Rows.Count > 0 Then
                For i = 0 To dgvlandet.Rows.Count - 1
                    intvlannum = dgvlandet.Rows(i).Cells(0).Value
                    strvlanname = dgvlandet.Rows(i).Cells(1).Value
                    query_rec = "vlan " & intvlannum & " name " & strvlanname
                    multicmdlevelcheck2()
                    strpwd = intvlannum & "#" & strvlanname
                    checkfor_userans(strpwd)
                Next i
            End If

            ' Mode, domain and password follow the VLANs in that order, and each is sent only when
            ' it is not blank.
            If cbovtpmode.Text <> "" Then
                prompt = "(vlan)#"
                query_rec = "vtp " & cbovtpmode.Text
                multicmdlevelcheck2()
                strpwd = "vtp#" & cbovtpmode.Text
                checkfor_userans(strpwd)
            End If

            If txtdomainname.Text <> "" Then
                ' Domain and password use the same rule as VLAN names: ASCII letters and digits,
                ' at most 40 characters. A failure exits before Me.Close and keeps the form open,
                ' but commands already sent above stay sent.
                If condtocheck_domainname(txtdomainname.Text) = False Then
                    MsgBox("Enter valid domain name", , "CYDEVEX")
                    txtdomainname.Text = ""
                    txtdomainname.Focus()
                    Exit Sub
                End If
                prompt = "(vlan)#"
                query_rec = "vtp domain " & txtdomainname.Text
                multicmdlevelcheck2()
                strpwd = "vtp domain#" & txtdomainname.Text
                checkfor_userans(strpwd)
            End If

            If txtpassword.Text <> "" Then
                If condtocheck_domainname(txtpassword.Text) = False Then
                    MsgBox("Enter valid vtp password", , "CYDEVEX")
                    txtpassword.Text = ""
                    txtpassword.Focus()
                    Exit Sub
                End If

                prompt = "(vlan)#"
                query_rec = "vtp password " & txtpassword.Text
                multicmdlevelcheck2()
                strpwd = "vtppass#" & txtpassword.Text
                checkfor_userans(strpwd)
            End If

        Else
            MsgBox("vlan Configuration allowed only for switches , select proper device", , "CYDEVEX")
        End If
        ' This line is reached for devices that are not switches too, so OK closes the form unless
        ' a domain or password check failed.
        Me.Close()

    End Sub


    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        Dim refrec, corans, tmpdevname, tmpcorans As String
        Dim cor_ind, systindex As Integer

        ' The success flag is reset on every call, and only update_labanswerstable sets it to
        ' True.
        gblnlabsuccess = False
        systindex = gintlabind

        Dim sqlcmd As OleDbCommand
        Dim reader As OleDbDataReader

        ' Answer rows are filtered by lab index and device, and column 3 holds the expected answer
        ' string.
        sqlcmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        sqlcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        reader = sqlcmd.ExecuteReader()

        While reader.Read()
            tmpdevname = reader.Item(1)
            refrec = reader.Item(2)
            corans = reader.Item(3)
            tmpcorans = reader.Item(5)

            If tmpdevname = deviceused Then
                ' The comparison ignores case through UCase, so "VTP#Server" matches "vtp#server".
                ' Each match flags that answer row and then checks whether all of the device's
                ' answers are done.
                If UCase(tmpuservalue) = UCase(corans) Then
                    sqlcmd = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    sqlcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    sqlcmd.Parameters.AddWithValue("@corans", corans)
                    sqlcmd.ExecuteNonQuery()

                    If checkfor_corans() = True Then

                        update_labanswerstable()
                    End If
                End If
            End If
        End While

        reader.Close()

    End Sub


    'to check if all the corrct answers have been answered
    Private Function checkfor_corans() As Boolean

        Dim cor_ind, intuser_ind As Integer

        Dim sqlcmd As OleDbCommand
        Dim reader As OleDbDataReader

        Dim rowcount As Integer = 0

        ' Takes two counts for this lab and device: all answer rows, and the rows flagged by
        ' checkfor_userans.
        sqlcmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        sqlcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        reader = sqlcmd.ExecuteReader()
        reader.Read()
        cor_ind = reader.Item(0)
        reader.Close()

        sqlcmd = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        sqlcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        reader = sqlcmd.ExecuteReader()
        reader.Read()
        intuser_ind = reader.Item(0)
        reader.Close()

        ' Done when the two counts are equal; with no answer rows both are 0 and the result is
        ' True.
        If cor_ind = intuser_ind Then
            checkfor_corans = True
        Else
            checkfor_corans = False

        End If

    End Function


    ''Call this function to update the Lab_DemoGUIAnswers table if lab is successfull
    Private Sub update_labanswerstable()

        Dim sqlcmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim blnstatus As Boolean

        sqlcmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        sqlcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        reader = sqlcmd.ExecuteReader()

        ' With no row, blnstatus keeps its False default, so the update still runs and the flag is
        ' still set.
        If reader.HasRows() Then
            reader.Read()
            blnstatus = reader.Item(0)
        End If
        reader.Close()
        ' Success is recorded only on the first completion; once labsuccess is set, later calls
        ' leave gblnlabsuccess False, as reset in checkfor_userans.
        If blnstatus = False Then
            gblnlabsuccess = True
            sqlcmd = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            sqlcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
            sqlcmd.ExecuteNonQuery()
        End If
    End Sub

    'used to check the mode of the vtp either client/transparent/server
    Private Function vtpmode_check() As Boolean
        Dim dtable As New DataTable
        Dim ad As OleDbDataAdapter

        ad = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        ad.Fill(dtable)


        ' Uses the same table layout as fetch_vtpdetails, but matches the column and the value
        ' without regard to case. Returns False for "client" and True for any other stored value;
        ' if no column matches deviceused, the Boolean default False is returned.
        For Each row As DataRow In dtable.Rows
            For Each col As DataColumn In dtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    If StrComp(row(col), "client", vbTextCompare) = 0 Then
                        vtpmode_check = False
                    Else : vtpmode_check = True
                    End If
                    Exit For
                End If
            Next col

        Next row

    End Function

    ''' <summary>
    ''' Same rules as condtocheck_vlanname: only ASCII letters and digits, up to 40 characters, and
    ''' an empty string fails.
    ''' </summary>
    Private Function condtocheck_domainname(ByVal cmdval As String) As Boolean
        Dim intlength, tmpintascii, j As Integer
        Dim blnvalid As Boolean

        intlength = Len(cmdval)
        For j = 1 To Len(cmdval)
            tmpintascii = Asc(Microsoft.VisualBasic.Left(cmdval, 1))

            If (tmpintascii >= 48 And tmpintascii <= 57) Or (tmpintascii >= 65 And tmpintascii <= 90) Or (tmpintascii >= 97 And tmpintascii <= 122) Then
                blnvalid = True
            Else
                blnvalid = False
                Exit For
            End If

            cmdval = Microsoft.VisualBasic.Right(cmdval, Len(cmdval) - 1)

        Next

        condtocheck_domainname = False
        If intlength <= 40 And blnvalid = True Then
            condtocheck_domainname = True
        End If
    End Function

    'to close the vlan and vtp configuration page
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        ' Closes without sending anything; deletions made with the delete button have already
        ' reached vlan_info.
        Me.Close()
    End Sub

End Class
