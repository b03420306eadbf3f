' Collects a NAT pool name, a start address, an end address and a mask across twelve octet boxes.
' It either adds a new pool (mode "a") or edits an existing one passed in as a "#"-separated
' record (mode "e"). Key and text handlers limit each box to digits, move focus with the arrow
' keys, and auto-advance after three valid digits. The OK handler validates the input and builds
' dotted strings. In add mode it sets shared globals and calls multicmdlevelcheck2; in edit mode
' it rewrites the nat_pool row. Both paths then compare a "#"-joined answer with the lab's stored
' correct answers and may mark the lab as succeeded.
Imports System.Data.OleDb
Public Class frmnataddaddresspool
    ''' <summary>
    ''' Record of the pool being edited, laid out as name#start-end#mask; it is parsed by the Load
    ''' handler and again by update_natpooldetails.
    ''' </summary>
    Dim strnataddr As String
    ''' <summary>
    ''' Mode flag: "a" adds a pool and "e" edits the one in strnataddr; with any other value OK
    ''' closes the form without saving.
    ''' </summary>
    Dim strtmpnat As String
    ''' <summary>
    ''' Both values are stored before Load runs, because Load reads them to prefill the boxes in
    ''' edit mode.
    ''' </summary>
    Public Sub New(ByVal strnatadd As String, ByVal strtmpnat1 As String)
        InitializeComponent()
        strnataddr = strnatadd
        strtmpnat = strtmpnat1
    End Sub

    ''' <summary>
    ''' Right arrow jumps to the next octet box; this first start-address box handles only Right,
    ''' since no box comes before it.
    ''' </summary>
    Private Sub txtipadd1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Drops every typed character that is neither a digit nor a control character, so Backspace
    ''' still works but letters, dots and spaces never reach the box; the same filter is repeated
    ''' for all twelve boxes.
    ''' </summary>
    Private Sub txtipadd1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only once the box holds three characters: 0 to 255 moves focus on, while "300" (Val
    ''' gives 300) shows a message and clears the box. Shorter entries such as "10" wait for the
    ''' user to move on with the arrow key. Clearing the text re-fires this handler with length 0,
    ''' which does nothing, and text set from code also fires it.
    ''' </summary>
    Private Sub txtipadd1_TextChanged(sender As Object, e As EventArgs) Handles txtipadd1.TextChanged
        If Len(txtipadd1.Text) >= 3 Then
            If (Val(txtipadd1.Text) >= 0 And Val(txtipadd1.Text) <= 255) Then
                txtipadd2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd1.Text = ""
                txtipadd1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Middle boxes handle both arrows, Right to the next octet and Left to the previous one, and
    ''' the fourth and eighth boxes cross into the next group, so the twelve boxes form one chain.
    ''' </summary>
    Private Sub txtipadd2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd1.Focus()
        End If
    End Sub

    Private Sub txtipadd2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd2_TextChanged(sender As Object, e As EventArgs) Handles txtipadd2.TextChanged
        If Len(txtipadd2.Text) >= 3 Then
            If (Val(txtipadd2.Text) >= 0 And Val(txtipadd2.Text) <= 255) Then
                txtipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd2.Text = ""
                txtipadd2.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd3_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd3_TextChanged(sender As Object, e As EventArgs) Handles txtipadd3.TextChanged
        If Len(txtipadd3.Text) >= 3 Then
            If (Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255) Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd4_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd4.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd5.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd3.Focus()
        End If
    End Sub

    Private Sub txtipadd4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd4_TextChanged(sender As Object, e As EventArgs) Handles txtipadd4.TextChanged
        If Len(txtipadd4.Text) >= 3 Then
            If (Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255) Then
                txtipadd5.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd5_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd5.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd6.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd4.Focus()
        End If
    End Sub

    Private Sub txtipadd5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd5.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd5_TextChanged(sender As Object, e As EventArgs) Handles txtipadd5.TextChanged
        If Len(txtipadd5.Text) >= 3 Then
            If (Val(txtipadd5.Text) >= 0 And Val(txtipadd5.Text) <= 255) Then
                txtipadd6.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd5.Text = ""
                txtipadd5.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd6_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd6.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd7.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd5.Focus()
        End If
    End Sub

    Private Sub txtipadd6_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd6.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd6_TextChanged(sender As Object, e As EventArgs) Handles txtipadd6.TextChanged
        If Len(txtipadd6.Text) >= 3 Then
            If (Val(txtipadd6.Text) >= 0 And Val(txtipadd6.Text) <= 255) Then
                txtipadd7.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd6.Text = ""
                txtipadd6.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd7_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd7.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd8.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd6.Focus()
        End If
    End Sub

    Private Sub txtipadd7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd7.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd7_TextChanged(sender As Object, e As EventArgs) Handles txtipadd7.TextChanged
        If Len(txtipadd7.Text) >= 3 Then
            If (Val(txtipadd7.Text) >= 0 And Val(txtipadd7.Text) <= 255) Then
                txtipadd8.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd7.Text = ""
                txtipadd7.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last end-address box hands off to the first mask box rather than to another address box.
    ''' </summary>
    Private Sub txtipadd8_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd8.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask1.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd7.Focus()
        End If
    End Sub

    Private Sub txtipadd8_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd8.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Three valid digits here also jump across to the mask group.
    ''' </summary>
    Private Sub txtipadd8_TextChanged(sender As Object, e As EventArgs) Handles txtipadd8.TextChanged
        If Len(txtipadd8.Text) >= 3 Then
            If (Val(txtipadd8.Text) >= 0 And Val(txtipadd8.Text) <= 255) Then
                txtsubmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd8.Text = ""
                txtipadd8.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Like the first address box, the first mask box handles only Right; Left from it does not
    ''' return to the address boxes.
    ''' </summary>
    Private Sub txtsubmask1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtsubmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask2.Focus()
        End If
    End Sub

    Private Sub txtsubmask1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtsubmask1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubmask1_TextChanged(sender As Object, e As EventArgs) Handles txtsubmask1.TextChanged
        If Len(txtsubmask1.Text) >= 3 Then
            If (Val(txtsubmask1.Text) >= 0 And Val(txtsubmask1.Text) <= 255) Then
                txtsubmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask1.Text = ""
                txtsubmask1.Focus()
            End If
        End If
    End Sub
    Private Sub txtsubmask2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtsubmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubmask1.Focus()
        End If
    End Sub

    Private Sub txtsubmask2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtsubmask2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubmask2_TextChanged(sender As Object, e As EventArgs) Handles txtsubmask2.TextChanged
        If Len(txtsubmask2.Text) >= 3 Then
            If (Val(txtsubmask2.Text) >= 0 And Val(txtsubmask2.Text) <= 255) Then
                txtsubmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask2.Text = ""
                txtsubmask2.Focus()
            End If
        End If
    End Sub
    Private Sub txtsubmask3_KeyDown(sender As Object, e As KeyEventArgs) Handles txtsubmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubmask2.Focus()
        End If
    End Sub

    Private Sub txtsubmask3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtsubmask3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubmask3_TextChanged(sender As Object, e As EventArgs) Handles txtsubmask3.TextChanged
        If Len(txtsubmask3.Text) >= 3 Then
            If (Val(txtsubmask3.Text) >= 0 And Val(txtsubmask3.Text) <= 255) Then
                txtsubmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask3.Text = ""
                txtsubmask3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right from the last mask box moves to the OK button, ending the chain.
    ''' </summary>
    Private Sub txtsubmask4_KeyDown(sender As Object, e As KeyEventArgs) Handles txtsubmask4.KeyDown
        If e.KeyCode = Keys.Right Then
            butok.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubmask3.Focus()
        End If
    End Sub

    Private Sub txtsubmask4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtsubmask4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A full, valid last octet puts focus on OK instead of another box.
    ''' </summary>
    Private Sub txtsubmask4_TextChanged(sender As Object, e As EventArgs) Handles txtsubmask4.TextChanged
        If Len(txtsubmask4.Text) >= 3 Then
            If (Val(txtsubmask4.Text) >= 0 And Val(txtsubmask4.Text) <= 255) Then
                butok.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask4.Text = ""
                txtsubmask4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving anything.
    ''' </summary>
    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wired through Handles Me.FormClosing despite its name; it resets the shared blnbutendis flag
    ''' only when the close reason is UserClosing, and other reasons leave it unchanged.
    ''' </summary>
    Private Sub frmnataddpool_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        Dim strmasteradd As String = ""
        Dim traffsvr As String = ""
        Dim maskadd As String = ""
        ' An empty pool name skips every check and save, and execution falls through to Me.Close.
        If txtpoolname.Text <> "" Then
            ' The name must be 1 to 40 ASCII letters or digits; on failure the box is cleared and
            ' the form stays open.
            If condtocheck_poolname(txtpoolname.Text) = False Then
                MsgBox("Invalid poolname", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtpoolname.Text = ""
                txtpoolname.Focus()
                Exit Sub
            End If
            ' Each dotted string is built when any one of its four boxes is filled, so a partly
            ' filled group still yields a string such as "10..0.1", which is then passed to
            ' CheckValidate.
            If txtipadd1.Text <> "" Or txtipadd2.Text <> "" Or txtipadd3.Text <> "" Or txtipadd4.Text <> "" Then
                strmasteradd = txtipadd1.Text & "." & txtipadd2.Text & "." & txtipadd3.Text & "." & txtipadd4.Text
            End If
            If txtipadd5.Text <> "" Or txtipadd6.Text <> "" Or txtipadd7.Text <> "" Or txtipadd8.Text <> "" Then
                traffsvr = txtipadd5.Text & "." & txtipadd6.Text & "." & txtipadd7.Text & "." & txtipadd8.Text
            End If
            If txtsubmask1.Text <> "" Or txtsubmask2.Text <> "" Or txtsubmask3.Text <> "" Or txtsubmask4.Text <> "" Then
                maskadd = txtsubmask1.Text & "." & txtsubmask2.Text & "." & txtsubmask3.Text & "." & txtsubmask4.Text
            End If
            ' End address and mask are checked and required only when a start address is given; if
            ' the start group is empty these checks are skipped, and the all-four-non-empty tests
            ' below then prevent any save.
            If strmasteradd <> "" Then
                If CheckValidate(strmasteradd) = False Then
                    MsgBox("invalid ip address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtipadd1.Focus()
                    Exit Sub
                End If
                If traffsvr <> "" Then
                    If CheckValidate(traffsvr) = False Then
                        MsgBox("invalid ip address", MsgBoxStyle.OkOnly, "CYDEVEX")
                        txtipadd5.Focus()
                        Exit Sub
                    End If
                Else
                    MsgBox("Please enter the end ip address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtipadd5.Focus()
                    Exit Sub
                End If
                If maskadd <> "" Then
                    If CheckValidate(maskadd) = False Then
                        MsgBox("invalid subnet mask address", MsgBoxStyle.OkOnly, "CYDEVEX")
                        txtsubmask1.Focus()
                        Exit Sub
                    End If
                Else
                    MsgBox("Please enter mask address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtsubmask1.Focus()
                    Exit Sub
                End If
            End If

            If strtmpnat = "a" Then
                If txtpoolname.Text <> "" And strmasteradd <> "" And traffsvr <> "" And maskadd <> "" Then
                    prompt = "(config)#"
                    query_rec = "ip nat pool " & txtpoolname.Text & " " & strmasteradd & " " & traffsvr & " netmask " & maskadd
                    multicmdlevelcheck2()
                    Dim strnatdtl As String
                    ' The answer key joins the four values with "#", the form compared in
                    ' checkfor_userans; unlike strnataddr, start and end are separate fields here.
                    strnatdtl = txtpoolname.Text & "#" & strmasteradd & "#" & traffsvr & "#" & maskadd
                    checkfor_userans(strnatdtl)
                End If

            ElseIf strtmpnat = "e" Then
                ' Edit mode rewrites the existing row and then runs the same answer check with the
                ' new values.
                If txtpoolname.Text <> "" And strmasteradd <> "" And traffsvr <> "" And maskadd <> "" Then
                    update_natpooldetails(strmasteradd, traffsvr, maskadd)
                End If
            End If

        End If
        ' Reached on every path that did not Exit Sub, including when nothing was saved.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Scans the correct-answer rows for the current lab and device, and sets userans to true on
    ''' each row whose answer matches the user value, ignoring case. After every such mark it checks
    ''' whether all rows for this lab and device are now marked and, if so, records lab success.
    ''' gblnlabsuccess is reset first, so it ends True only if update_labanswerstable sets it during
    ''' this call.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim strlb, strdevice, strcmd, strcmd2 As String
        Dim cmd As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim cmdReader As OleDbDataReader = cmd.ExecuteReader()
        While cmdReader.Read()
            ' Columns are read by position; a row counts only when column 1 equals deviceused and
            ' column 3 matches the user value.
            strlb = cmdReader(1)
            strdevice = cmdReader(2)
            strcmd = cmdReader(3)
            strcmd2 = cmdReader(5)
            If strlb = deviceused Then
                If UCase(tmpuservalue) = UCase(strcmd) Then
                    ' The update selects rows by their corans value, so several rows with the same
                    ' answer for this lab and device are all marked at once.
                    Dim str As String = "update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?"
                    Dim cmd3 As OleDbCommand = New OleDbCommand(str, con)
                    cmd3.Parameters.AddWithValue("@labind", gintlabind)
                    cmd3.Parameters.AddWithValue("@devname", deviceused)
                    cmd3.Parameters.AddWithValue("@corans", strcmd)
                    cmd3.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        cmdReader.Close()

    End Sub
    ''' <summary>
    ''' Returns True when the number of rows for this lab and device equals the number with userans
    ''' = yes. With 3 rows and 2 marked it returns False; after the third mark, 3 = 3 gives True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim countcorans, usercorans As Integer
        Dim cmd As OleDbCommand = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim cmdReader As OleDbDataReader = cmd.ExecuteReader()
        cmdReader.Read()
        countcorans = cmdReader(0)
        cmdReader.Close()
        Dim cmd1 As OleDbCommand = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim cmdReader1 As OleDbDataReader = cmd1.ExecuteReader()
        cmdReader1.Read()
        usercorans = cmdReader1(0)
        cmdReader1.Close()
        If countcorans = usercorans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    ''' <summary>
    ''' Marks the lab as succeeded once: if labsuccess is already true nothing changes and
    ''' gblnlabsuccess stays False; otherwise it sets gblnlabsuccess and writes labsuccess = yes.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim blnlabans As Boolean
        Dim str As String = "select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?"
        Dim st As OleDbCommand = New OleDbCommand(str, con)
        st.Parameters.AddWithValue("@labind", gintlabind)
        st.Parameters.AddWithValue("@devname", deviceused)
        Dim str1 As OleDbDataReader = st.ExecuteReader()
        ' With no row, blnlabans keeps its default False, so the flag is still set and the update
        ' runs against zero rows.
        If str1.HasRows Then
            str1.Read()
            blnlabans = str1(0)
        End If
        str1.Close()
        If blnlabans = False Then
            gblnlabsuccess = True
            Dim strrec As String = "update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?"
            Dim cmd3 As OleDbCommand = New OleDbCommand(strrec, con)
            cmd3.Parameters.AddWithValue("@labind", gintlabind)
            cmd3.Parameters.AddWithValue("@devname", deviceused)
            cmd3.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Parses the original record for the old pool name, then rewrites that nat_pool row for the
    ''' current device with the new name, start, end and mask, and runs the answer check. The
    ''' display calls reload the original values into the boxes. The update itself uses the
    ''' parameters, which OK built from the boxes before this call.
    ''' </summary>
    Private Sub update_natpooldetails(ByVal ipv4add1 As String, ByVal ipv4add2 As String, ByVal ipv4submask As String)
        Dim strpool_name, strbeg_in_global, strend_in_global, strdev_name, strnataddresses As String
        Dim indev As Integer
        indev = functoret_devindex()
        Dim natadd() As String
        natadd = Split(strnataddr, "#", , CompareMethod.Binary)
        strpool_name = natadd(0)
        strbeg_in_global = natadd(1)
        strend_in_global = natadd(2)
        strend_in_global = Trim(strend_in_global)
        display_maskadd(strend_in_global)
        Dim begnetadd() As String
        begnetadd = Split(strbeg_in_global, "-", , CompareMethod.Binary)
        strdev_name = begnetadd(0)
        strdev_name = Trim(strdev_name)
        displya_ipadd1(strdev_name)
        strnataddresses = begnetadd(1)
        strnataddresses = Trim(strnataddresses)
        display_ipadd2(strnataddresses)
        ' OleDb binds ? placeholders by position, not by name, so the six parameters must be added
        ' in exactly this order; the last one supplies the old pool name for the WHERE clause.
        Dim in_cmd = "update nat_pool set pool_name=?,beg_in_global=?,end_in_global=?, subnet_mask=? where dev_ref=? and pool_name=?"
        Dim cmd1 As OleDbCommand = New OleDbCommand(in_cmd, con)
        cmd1.Parameters.AddWithValue("@pool_name", txtpoolname.Text)
        cmd1.Parameters.AddWithValue("@beg_in_global", ipv4add1)
        cmd1.Parameters.AddWithValue("@end_in_global", ipv4add2)
        cmd1.Parameters.AddWithValue("@subnet_mask", ipv4submask)
        cmd1.Parameters.AddWithValue("@dev_ref", indev)
        cmd1.Parameters.AddWithValue("@old_pool_name", strpool_name)
        cmd1.ExecuteNonQuery()
        Dim strnatdtl1 As String
        strnatdtl1 = txtpoolname.Text & "#" & ipv4add1 & "#" & ipv4add2 & "#" & ipv4submask
        checkfor_userans(strnatdtl1)
    End Sub
    ''' <summary>
    ''' Looks up the current device in the table named by rdevtble and returns column 0 of the first
    ''' match; with no match the function returns its default of 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        Dim cmdReader As OleDbDataReader = cmd.ExecuteReader()
        If cmdReader.HasRows Then
            cmdReader.Read()
            functoret_devindex = cmdReader(0)
        End If
        cmdReader.Close()
    End Function
    ''' <summary>
    ''' Accepts only strings of at most 40 characters made entirely of ASCII digits or letters. The
    ''' loop tests the first character, then drops it with Right, and stops at the first failure.
    ''' "Pool1" passes and "pool_1" fails at "_" (code 95). An empty string never enters the loop,
    ''' so blnpass stays False and the result is False.
    ''' </summary>
    Private Function condtocheck_poolname(ByVal cmdval As String) As Boolean
        Dim ascnum, cnt As Integer
        Dim blnpass As Boolean
        Dim cnt1 As Integer
        Dim tmpval As String
        cnt1 = Len(cmdval)
        tmpval = cmdval
        For cnt = 1 To Len(cmdval)
            ascnum = Asc(Strings.Left(tmpval, 1))
            If (ascnum >= 48 And ascnum <= 57 Or ascnum >= 65 And ascnum <= 90 Or ascnum >= 97 And ascnum <= 122) Then

                blnpass = True
            Else
                blnpass = False
                Exit For
            End If
            tmpval = Strings.Right(tmpval, Len(tmpval) - 1)
        Next
        condtocheck_poolname = False
        If cnt1 <= 40 And blnpass = True Then
            condtocheck_poolname = True
        End If

    End Function

    ''' <summary>
    ''' In edit mode, prefills the form from strnataddr using the same name#start-end#mask layout as
    ''' update_natpooldetails. Setting each box's text fires its TextChanged handler, so three-digit
    ''' octets move focus as they load. In add mode the boxes start empty.
    ''' </summary>
    Private Sub frmnataddaddresspool_Load(sender As Object, e As EventArgs) Handles Me.Load
        If strtmpnat = "e" Then
            Dim natadd() As String
            natadd = Split(strnataddr, "#", , CompareMethod.Binary)
            txtpoolname.Text = natadd(0)
            Dim strmasteradd, strtraffsvr1, strtraffsvr2 As String
            strmasteradd = natadd(1)
            strtraffsvr1 = natadd(2)
            strtraffsvr1 = Trim(strtraffsvr1)
            display_maskadd(strtraffsvr1)
            Dim masteradd() As String
            masteradd = Split(strmasteradd, "-", , CompareMethod.Binary)
            strtraffsvr1 = masteradd(0)
            strtraffsvr1 = Trim(strtraffsvr1)
            displya_ipadd1(strtraffsvr1)
            strtraffsvr2 = masteradd(1)
            strtraffsvr2 = Trim(strtraffsvr2)
            display_ipadd2(strtraffsvr2)
        End If
    End Sub
    ''' <summary>
    ''' Splits a dotted address into the four start-address boxes. Only a string with at least one
    ''' dot is written, so an empty or dotless string leaves the boxes unchanged. Indices 0 to 3 are
    ''' read, so four parts are expected.
    ''' </summary>
    Private Sub displya_ipadd1(ByVal stripadd As String)
        Dim arr() As String
        arr = Split(stripadd, ".", -1, CompareMethod.Binary)
        If UBound(arr) > 0 Then
            txtipadd1.Text = arr(0)
            txtipadd2.Text = arr(1)
            txtipadd3.Text = arr(2)
            txtipadd4.Text = arr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same splitting as displya_ipadd1, but it fills the four end-address boxes.
    ''' </summary>
    Private Sub display_ipadd2(ByVal stripadd As String)
        Dim arr() As String
        arr = Split(stripadd, ".", -1, CompareMethod.Binary)
        If UBound(arr) > 0 Then
            txtipadd5.Text = arr(0)
            txtipadd6.Text = arr(1)
            txtipadd7.Text = arr(2)
            txtipadd8.Text = arr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same splitting again, this time for the four mask boxes.
    ''' </summary>
    Private Sub display_maskadd(ByVal strmaskadd As String)
        Dim arr() As String
        arr = Split(strmaskadd, ".", -1, CompareMethod.Binary)
        If UBound(arr) > 0 Then
            txtsubmask1.Text = arr(0)
            txtsubmask2.Text = arr(1)
            txtsubmask3.Text = arr(2)
            txtsubmask4.Text = arr(3)
        End If
    End Sub
End Class
