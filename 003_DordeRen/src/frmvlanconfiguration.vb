' Maintains the VLAN list and VTP settings of the device named by deviceused for a lab exercise.
' On load, the grid dgvlandet is filled from vlan_info rows whose ref_dev is the device index
' found by functoret_devindex. The VTP password, mode and domain are read from the per-device
' columns of the rvblestble table. Add and Delete change the grid after validation, and Delete
' also removes the stored vlan_info row. OK turns every grid row and VTP field into a command in
' query_rec under the "(vlan)#" prompt and passes it to multicmdlevelcheck2. Delete and OK score
' each step: checkfor_userans matches a "key#value" string against LabGUI_CorAnswers for the lab
' gintlabind, and once all answers of the device are matched, update_labanswerstable marks
' Lab_GUIAnswers.
Imports System.Data.OleDb

Public Class frmvlanconfiguration

    Private Sub butadd_Click(sender As System.Object, e As System.EventArgs) Handles butadd.Click
        ' Every branch runs only when dev_used_ind is 2; any other value just shows the
        ' device-selection message.
        If dev_used_ind = 2 Then
            If txtvlannumber.Text <> "" Then
                ' condfor_vlannumber reads the number with Val and accepts 1 to 1005; a failure
                ' clears the box so the next attempt starts empty.
                If condfor_vlannumber() = False Then
                    MsgBox("Invalid Vlan number(value between 1 - 1005)", , "CYDEVEX")
                    txtvlannumber.Text = ""
                    txtvlannumber.Focus()
                Else
                    If txtvlanname.Text <> "" Then
                        ' The name is optional; when given it must pass condtocheck_vlanname, and
                        ' Return stops here so no row is added with a bad name.
                        If condtocheck_vlanname(txtvlanname.Text) = False Then
                            MsgBox("Enter valid vlan name", , "CYDEVEX")
                            txtvlanname.Text = ""
                            txtvlanname.Focus()
                            Return
                        End If
                    End If
                    If txtvlannumber.Text = "" And txtvlanname.Text <> "" Then
                        MsgBox("Enter the vlan number", , "CYDEVEX")
                        txtvlannumber.Focus()
                    Else
                        Dim inttmpvlannum As Integer
                        ' Val converts the digits kept by the KeyPress filter; VLAN 1 is refused
                        ' even when absent from the grid, and any number already present in column
                        ' 0 is refused through checkvlanexists.
                        inttmpvlannum = Val(txtvlannumber.Text)
                        If checkvlanexists() = False And inttmpvlannum <> 1 Then
                            add_vlandetailsto_grid()
                        ElseIf checkvlanexists() = False And inttmpvlannum = 1 Then
                            MsgBox("VLAN " & inttmpvlannum & "is the default vlan give a different number", , "CYDEVEX")
                        ElseIf checkvlanexists() = True Then
                            MsgBox("This Vlan number already exists,give a different number", , "CYDEVEX")
                        End If
                    End If
                End If
            Else
                MsgBox("Enter the vlan number", , "CYDEVEX")
                txtvlannumber.Focus()
            End If
        Else
            MsgBox("Please select the proper device for configuration", , "CYDEVEX")
        End If
    End Sub

    'function to check wether the vlan is already their in the grid
    Private Function checkvlanexists() As Boolean
        ' Scans column 0 of every grid row and stops at the first cell equal to the number in
        ' txtvlannumber; an empty grid gives False. Cells hold the number as text, so the
        ' assignment to an Integer converts it, e.g. a cell "10" matches a typed 10.
        Dim inttmpvlannum As Integer, intcheckvlnum As Integer, intgridrowcount As Integer
        intcheckvlnum = Val(txtvlannumber.Text)
        checkvlanexists = False
        For intgridrowcount = 0 To dgvlandet.Rows.Count - 1
            inttmpvlannum = dgvlandet.Rows.Item(intgridrowcount).Cells(0).Value
            If inttmpvlannum = intcheckvlnum Then
                checkvlanexists = True
                Exit For
            End If
        Next intgridrowcount
    End Function

    'function to add the given vlan number and name to the grid
    Private Sub add_vlandetailsto_grid()
        Dim strvlanname As String, strvlannumber As String
        Dim intcountvlannum As Integer, posindexvaule As Integer = 0
        ' A VLAN is added only when the stored mode for this device is not client and the combo
        ' shows "server" or "transparent".
        If vtpmode_check() = True And (cbovtpmode.Text = "server" Or cbovtpmode.Text = "transparent") Then
            ' Without a name, a default is built by left-padding the number with zeros to four
            ' digits: the loop runs from the digit count to 3, so "10" gets two zeros and becomes
            ' VLAN0010, "5" becomes VLAN0005, and "1000" runs no pass and stays VLAN1000.
            If txtvlanname.Text = "" Then
                strvlannumber = txtvlannumber.Text
                strvlanname = strvlannumber
                intcountvlannum = Len(strvlanname)
                For posindexvaule = intcountvlannum To 3
                    strvlanname = "0" & strvlanname
                Next posindexvaule
                strvlanname = "VLAN" & strvlanname
            Else
                strvlannumber = txtvlannumber.Text
                strvlanname = txtvlanname.Text
            End If

            'add the details into the grid
            posindexvaule = dgvlandet.Rows.Count()
            dgvlandet.Rows.Add()

            dgvlandet.Rows(posindexvaule).Cells(0).Value = strvlannumber
            dgvlandet.Rows(posindexvaule).Cells(1).Value = strvlanname
        Else
            MsgBox("switch should be either in server or transparent mode to configure vlan", , "CYDEVEX")
        End If
    End Sub

    'function to fetch the vlandetials and load the database
    Private Sub fetch_vlandetails()
        Dim intvalue As Integer
        ' functoret_devindex returns 0 when the device is not found, so the query then matches
        ' only rows with ref_dev 0.
        intvalue = functoret_devindex()
        Dim cmdvlanevales As OleDbCommand = New OleDbCommand("select * from vlan_info where ref_dev=" & intvalue, con)
        Dim drvlaninfo As OleDbDataReader
        drvlaninfo = cmdvlanevales.ExecuteReader
        Dim tmpintpos As Integer
        ' tmpintpos starts at 0 and follows the row just added, which relies on the grid being
        ' empty; the Load handler clears it first. Reader column 0 is shown as the VLAN number and
        ' column 1 as its name.
        Do While drvlaninfo.Read
            Dim intvlannum As Integer, strvlanname As String
            dgvlandet.Rows.Add()
            intvlannum = drvlaninfo(0)
            strvlanname = drvlaninfo(1)
            dgvlandet.Rows(tmpintpos).Cells(0).Value = CStr(intvlannum)
            dgvlandet.Rows(tmpintpos).Cells(1).Value = strvlanname

            tmpintpos = tmpintpos + 1
        Loop
        drvlaninfo.Close()

    End Sub

    'function to fetch vtp configuration details
    Private Sub fetch_vtpdetails()
        Dim daperdata As OleDbDataAdapter
        Dim dtperdata As New DataTable
        Dim strvtppass As String = "", strvtpmode As String = "", strvtpdomain As String = ""
        ' rvblestble holds one row per setting, keyed by Config_Variable, and one column per
        ' device; the value comes from the column whose name equals deviceused under a
        ' case-sensitive StrComp. A stored "NA" leaves the password box unchanged.
        daperdata = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_pass' ", con)
        daperdata.Fill(dtperdata)
        For Each datarow As DataRow In dtperdata.Rows
            For Each datacol As DataColumn In dtperdata.Columns
                If StrComp(datacol.ColumnName, deviceused) = 0 Then
                    strvtppass = datarow(datacol)
                    Exit For
                End If
            Next
        Next
        If strvtppass <> "NA" Then
            txtpassword.Text = strvtppass
        End If

        'vtp mode is fetched here
        dtperdata.Rows.Clear()
        daperdata = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        daperdata.Fill(dtperdata)
        For Each datarow As DataRow In dtperdata.Rows
            For Each datacol As DataColumn In dtperdata.Columns
                If StrComp(datacol.ColumnName, deviceused) = 0 Then
                    strvtpmode = datarow(datacol)
                    Exit For
                End If
            Next
        Next
        cbovtpmode.Text = strvtpmode

        'vtp domain name 
        dtperdata.Rows.Clear()
        daperdata = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_domain' ", con)
        daperdata.Fill(dtperdata)
        For Each datarow As DataRow In dtperdata.Rows
            For Each datacol As DataColumn In dtperdata.Columns
                If StrComp(datacol.ColumnName, deviceused) = 0 Then
                    strvtpdomain = datarow(datacol)
                    Exit For
                End If
            Next
            ' Only the first returned row is examined for the domain; as with the password, "NA"
            ' leaves the text box unchanged.
            Exit For
        Next
        If strvtpdomain <> "NA" Then
            txtdomainname.Text = strvtpdomain
        End If
    End Sub


    'function to returnd the device index
    Private Function functoret_devindex() As Integer
        Dim cmdgetdevice As OleDbCommand
        Dim drgetdeviceindex As OleDbDataReader
        ' dev_name is passed as a parameter, with an empty string when deviceused is Nothing. The
        ' first column of the first matching row is the index; without a match the function
        ' returns its default of 0.
        cmdgetdevice = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdgetdevice.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        drgetdeviceindex = cmdgetdevice.ExecuteReader
        If drgetdeviceindex.HasRows Then
            drgetdeviceindex.Read()
            functoret_devindex = drgetdeviceindex(0)
        End If
        drgetdeviceindex.Close()
    End Function
   
    'function to chk characters
    Private Function condtocheck_vlanname(ByVal cmdval As String) As Boolean
        Dim intlenofvalue As Integer, intasccode As Integer,
        blnintialcheck As Boolean, pos As Integer, substrasccode As String
        ' Walks the string by taking its leftmost character and then dropping it, accepting only
        ' ASCII digits 48–57, capitals 65–90 and small letters 97–122, and leaving at the first
        ' other character. The result is True only if every character passed and the length is at
        ' most 40: "Vlan10" gives True, "vlan-10" stops at "-" and gives False, and an empty
        ' string gives False because the loop never sets the flag.
        intlenofvalue = Len(cmdval)
        Dim strreplacevalue As String
        strreplacevalue = cmdval
        For pos = 1 To Len(cmdval)
            substrasccode = Strings.Left(strreplacevalue, 1)
            intasccode = Asc(substrasccode)
            If (intasccode >= 48 And intasccode <= 57) Or (intasccode >= 65 And intasccode <= 90) Or (intasccode >= 97 And intasccode <= 122) Then
                blnintialcheck = True
            Else
                blnintialcheck = False
                Exit For
            End If
            strreplacevalue = Strings.Right(strreplacevalue, Len(strreplacevalue) - 1)
        Next
        Dim varvalue As Boolean
        varvalue = False
        If intlenofvalue <= 40 And blnintialcheck = True Then
            varvalue = True
        End If

        Return varvalue

    End Function

    'function to make a condition to check for vlan number
    Private Function condfor_vlannumber() As Boolean
        ' Val reads only leading digits, so pasted text such as "12ab" counts as 12; "0" and
        ' "1006" fail, "1" and "1005" pass.
        If Val(txtvlannumber.Text) >= 1 And Val(txtvlannumber.Text) <= 1005 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub txtvlannumber_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtvlannumber.KeyPress
        ' Only digits and control keys such as Backspace reach the box; marking any other key
        ' handled discards it.
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        Else

        End If

    End Sub

    Private Sub frmvlanconfiguration_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim strReasonForClosing As CloseReason = e.CloseReason
        ' Only a close started by the user clears blnisfrunning; other reasons such as an
        ' application exit or system shutdown leave it as it is.
        Select Case strReasonForClosing
            Case CloseReason.UserClosing
                blnisfrunning = False
            Case Else
                'nothing
        End Select
    End Sub

    Private Sub frmvlanconfiguration_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Clearing first keeps the row positions used by fetch_vlandetails starting at 0; VTP
        ' details are read after the VLAN rows.
        dgvlandet.Rows.Clear()
        fetch_vlandetails()
        fetch_vtpdetails()
    End Sub

    Private Sub butdelete_Click(sender As System.Object, e As System.EventArgs) Handles butdelete.Click
        ' When dev_used_ind is not 2 the click does nothing and shows no message.
        If dev_used_ind = 2 Then
            If dgvlandet.Rows.Count > 0 Then
                Dim intgridrowcount As Integer, introwidentifier As Integer, currentRow As Integer
                currentRow = -1
                If dgvlandet.Rows.Count = 0 Then
                    MsgBox("No rows to delete")
                    Exit Sub
                End If
                ' Only the first selected row is processed: its number from column 0 is scored as
                ' "delete#<number>", its vlan_info row is removed by delete_vlandetails, then the
                ' grid row is removed and the loop ends. With no selected row, currentRow stays -1
                ' and a message asks for a selection.
                For intgridrowcount = 0 To dgvlandet.Rows.Count - 1
                    If dgvlandet.Rows(intgridrowcount).Selected = True Then
                        introwidentifier = dgvlandet.CurrentRow.Index
                        currentRow = intgridrowcount
                        Dim strvlannum As Integer, strmssgandvalue As String
                        strvlannum = dgvlandet.Rows(intgridrowcount).Cells(0).Value
                        strmssgandvalue = "delete" & "#" & strvlannum
                        checkfor_userans(strmssgandvalue)
                        delete_vlandetails(strvlannum)

                        dgvlandet.Rows.Remove(dgvlandet.Rows(intgridrowcount))
                        Exit For
                    End If
                Next
                If currentRow = -1 Then
                    MsgBox("Please select a row to delete", Nothing)
                End If
            Else

                MsgBox("Vlan is not configured , or there is no rows to delete", , "CYDEVEX")
            End If
        End If
    End Sub

    'function to delete vlan details
    Private Sub delete_vlandetails(ByVal intvlannum As Integer)
        Dim intdevindex As Integer = functoret_devindex()
        ' Reads every vlan_info row of the device and compares the VLAN number with reader column
        ' 0, so the DELETE runs only when a stored row exists. The device index is passed as a
        ' parameter in both commands, while the VLAN number is placed into the DELETE text.
        Dim cmdchkvlannum As OleDbCommand = New OleDbCommand("SELECT * from vlan_info where ref_dev=?", con), drvlannums As OleDbDataReader, blnrecordexists As Boolean = False
        cmdchkvlannum.Parameters.AddWithValue("?", intdevindex)

        drvlannums = cmdchkvlannum.ExecuteReader
        Do While drvlannums.Read
            If intvlannum = drvlannums(0) Then
                blnrecordexists = True
                Exit Do
            End If
        Loop
        drvlannums.Close()

        If blnrecordexists = True Then
            cmdchkvlannum = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & intvlannum & " and ref_dev=?", con)
            cmdchkvlannum.Parameters.AddWithValue("?", intdevindex)
            cmdchkvlannum.ExecuteNonQuery()
        End If
    End Sub

    'function to do some check and send the vlan details to the cli
    Private Sub butok_Click(sender As System.Object, e As System.EventArgs) Handles butok.Click
        If dev_used_ind = 2 Then
            prompt = "(vlan)#"
            Dim intgridposindex As Integer
            Dim intvlannum As String, strvlanname As String, strmessage_and_value As String
            If dgvlandet.Rows.Count > 0 Then

                ' Each row becomes "vlan <number> name <name>" in query_rec, scored as
                ' "<number>#<name>"; row 10 named VLAN0010 gives "vlan 10 name VLAN0010" and
                ' "10#VLAN0010". prompt is set again before each later command.
                For intgridposindex = 0 To dgvlandet.Rows.Count - 1
                    'configure vlan
                    intvlannum = dgvlandet.Rows(intgridposindex).Cells(0).Value
                    strvlanname = dgvlandet.Rows(intgridposindex).Cells(1).Value
                    query_rec = "vlan " & intvlannum & " name " & strvlanname
                    multicmdlevelcheck2()
                    strmessage_and_value = intvlannum & "#" & strvlanname
                    checkfor_userans(strmessage_and_value)
                Next
            End If
            ' The mode is sent as "vtp <mode>" and scored as "vtp#<mode>" whenever the combo is
            ' not empty.
            If cbovtpmode.Text <> "" Then
                prompt = "(vlan)#"
                query_rec = "vtp " & cbovtpmode.Text
                multicmdlevelcheck2()
                strmessage_and_value = "vtp#" & cbovtpmode.Text
                checkfor_userans(strmessage_and_value)
            End If
            If txtdomainname.Text <> "" Then
                ' Domain and password use the same rule as VLAN names (ASCII letters and digits,
                ' at most 40). A failure clears the field and returns before Me.Close, so the form
                ' stays open, while the VLAN and mode commands above have already been sent.
                If condtocheck_domainname(txtdomainname.Text) = False Then
                    MsgBox("Enter valid domain name", , "CYDEVEX")
                    txtdomainname.Text = ""
                    txtdomainname.Focus()
                    Return
                End If
                prompt = "(vlan)#"
                query_rec = "vtp domain " & txtdomainname.Text
                multicmdlevelcheck2()
                strmessage_and_value = "vtp domain" & "#" & txtdomainname.Text
                checkfor_userans(strmessage_and_value)
            End If
            If txtpassword.Text <> "" Then
                If condtocheck_domainname(txtpassword.Text) = False Then
                    MsgBox("Enter valid vtp password", , "CYDEVEX")
                    txtpassword.Text = ""
                    txtpassword.Focus()
                    Return
                End If
                prompt = "(vlan)#"
                query_rec = "vtp password " & txtpassword.Text
                multicmdlevelcheck2()
                ' The password is scored under the key "vtppass", unlike the domain's "vtp
                ' domain".
                strmessage_and_value = "vtppass" & "#" & txtpassword.Text
                checkfor_userans(strmessage_and_value)
            End If
        Else
            MsgBox("vlan Configuration allowed only for switches , select proper device", , "CYDEVEX")
        End If
        ' The form closes after all commands are sent, and also after the device message.
        Me.Close()
    End Sub

    'function to check some conditions for tft_server
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        ' gblnlabsuccess starts False on each call and is set True only by update_labanswerstable.
        ' Reader columns 1 and 3 are taken as device name and stored answer; the match ignores
        ' case through UCase, so "delete#10" matches a stored "DELETE#10". A match sets userans
        ' for that answer, then checkfor_corans decides whether the device is complete.
        gblnlabsuccess = False
        Dim cmdgetcorans As OleDbCommand
        cmdgetcorans = New OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdgetcorans.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim drgetcorans As OleDbDataReader
        drgetcorans = cmdgetcorans.ExecuteReader
        Dim tmpcordev, tmpsubcorcom, tmpsubcorcomval, tmpsubcominfo As String
        While drgetcorans.Read
            tmpcordev = drgetcorans(1)
            tmpsubcorcom = drgetcorans(2)
            tmpsubcorcomval = drgetcorans(3)
            tmpsubcominfo = drgetcorans(5)
            If tmpcordev = deviceused Then
                If UCase(tmpuservalue) = UCase(tmpsubcorcomval) Then
                    Dim cmdupdate As OleDbCommand
                    cmdupdate = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdupdate.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmdupdate.Parameters.AddWithValue("@corans", If(tmpsubcorcomval, ""))
                    cmdupdate.ExecuteNonQuery()
                    'check to update
                    Dim blncheckTocheck As Boolean
                    blncheckTocheck = checkfor_corans()
                    If blncheckTocheck = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        drgetcorans.Close()
    End Sub

    Private Function checkfor_corans() As Boolean
        ' Compares the count of all answers of this lab and device with the count already marked
        ' userans; equal counts give True. It runs only after a match was marked, so the counts
        ' are at least 1.
        Dim intfindtotalcorans, intfindcorans As Integer
        Dim cmdcheckcorgui As OleDbCommand
        cmdcheckcorgui = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdcheckcorgui.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim drcheckguicor As OleDbDataReader
        drcheckguicor = cmdcheckcorgui.ExecuteReader
        drcheckguicor.Read()
        intfindtotalcorans = drcheckguicor(0)
        drcheckguicor.Close()
        cmdcheckcorgui = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmdcheckcorgui.Parameters.AddWithValue("@devname", If(deviceused, ""))
        drcheckguicor = cmdcheckcorgui.ExecuteReader
        drcheckguicor.Read()
        intfindcorans = drcheckguicor(0)
        drcheckguicor.Close()
        If intfindtotalcorans = intfindcorans Then
            Return True
        Else
            Return False
        End If
    End Function

    'function to update the labanswers table
    Private Sub update_labanswerstable()
        Dim cmdupdatelabcom As OleDbCommand
        Dim drcheck As OleDbDataReader, blncheckvalue As Boolean
        ' When no Lab_GUIAnswers row exists, blncheckvalue keeps its default False and the update
        ' runs, matching no row. gblnlabsuccess turns True only when labsuccess moves from False
        ' to True, so a lab already marked leaves it False.
        cmdupdatelabcom = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdupdatelabcom.Parameters.AddWithValue("@devname", If(deviceused, ""))
        drcheck = cmdupdatelabcom.ExecuteReader
        If drcheck.HasRows Then
            drcheck.Read()
            blncheckvalue = drcheck(0)
        End If
        drcheck.Close()
        If blncheckvalue = False Then
            gblnlabsuccess = True
            cmdupdatelabcom = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupdatelabcom.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmdupdatelabcom.ExecuteNonQuery()
        End If
    End Sub

    Private Function vtpmode_check() As Boolean
        ' Looks only at the first vtp_mode row and finds the device column ignoring case. A stored
        ' "client" in any case gives False and any other value True; with no row or no matching
        ' column the function keeps its default False, so Add is refused.
        Dim daperdata As OleDbDataAdapter
        Dim dtperdata As New DataTable
        daperdata = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        daperdata.Fill(dtperdata)
        Dim strdevname As String
        For Each datarow As DataRow In dtperdata.Rows
            For Each datacol As DataColumn In dtperdata.Columns
                strdevname = datacol.ColumnName
                If StrComp(strdevname, deviceused, vbTextCompare) = 0 Then
                    If StrComp(datarow(datacol), "client", vbTextCompare) = 0 Then
                        vtpmode_check = False
                    Else
                        vtpmode_check = True
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
    End Function

    'to chk for domain name and password
    Private Function condtocheck_domainname(ByVal cmdval As String) As Boolean
        Dim intlenofvalue As Integer, intasccode As Integer,
 blnintialcheck As Boolean, pos As Integer, substrasccode As String
        ' Same character and length rule as condtocheck_vlanname, applied by butok_Click to the
        ' VTP domain and password; an empty string gives False.
        intlenofvalue = Len(cmdval)
        Dim strreplacevalue As String
        strreplacevalue = cmdval
        For pos = 1 To Len(cmdval)
            substrasccode = Strings.Left(strreplacevalue, 1)
            intasccode = Asc(substrasccode)

            If (intasccode >= 48 And intasccode <= 57) Or (intasccode >= 65 And intasccode <= 90) Or (intasccode >= 97 And intasccode <= 122) Then
                blnintialcheck = True
            Else
                blnintialcheck = False
                Exit For
            End If
            strreplacevalue = Strings.Right(strreplacevalue, Len(strreplacevalue) - 1)
        Next
        Dim varvalue As Boolean
        varvalue = False
        If intlenofvalue <= 40 And blnintialcheck = True Then
            varvalue = True
        End If

        Return varvalue

    End Function

    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        ' Closes without sending any command or score; FormClosing still runs.
        Me.Close()
    End Sub

End Class
