' Drives a switch-configuration dialog: it loads the current device's interfaces, VLANs, hostname,
' address, mask and gateway from OleDb tables, lets the user edit them, and turns the entries into
' device commands on OK. Each command is written into the shared prompt and query_rec globals.
' Only the hostname, default gateway, static MAC and interface-range/VLAN entries go on to
' checkfor_userans, which marks matching rows of the lab's answer table. Once every answer row for
' the device is marked, it flags the lab as passed. Interface-range/VLAN pairs are collected by
' the Add button into strvlanrange before OK reads them back.
Imports System.Data.OleDb

Public Class frmswitchfundamentals
    ''' <summary>
    ''' Pending interface-range commands, each stored as "interface range &lt;start&gt; -
    ''' &lt;end&gt;#&lt;vlan&gt;". Load sizes it to one unfilled slot, butadd_Click fills the last
    ''' slot and then grows the array by one, so the last slot stays unfilled and butok_Click reads
    ''' only the slots before it.
    ''' </summary>
    Dim strvlanrange() As String

    ''' <summary>
    ''' Arrow keys move between the four address octet boxes; Right from the first box goes to the
    ''' second, and Left here has no target.
    ''' </summary>
    Private Sub txtipadd1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Keeps only digits and control characters such as Backspace; setting Handled drops any other
    ''' typed key before it reaches the box. The same filter is repeated for every octet box on the
    ''' form.
    ''' </summary>
    Private Sub txtipadd1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd1.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the octet only once it reaches three characters. "192" passes and moves focus on,
    ''' while "300" is over 255, so the box is cleared and refocused. A one- or two-digit value such
    ''' as "10" is never range-checked here and does not advance focus.
    ''' </summary>
    Private Sub txtipadd1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtipadd1.TextChanged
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

    Private Sub txtipadd2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd1.Focus()
        End If
    End Sub

    Private Sub txtipadd2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd2.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtipadd2.TextChanged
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

    Private Sub txtipadd3_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd3_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd3.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd3_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtipadd3.TextChanged
        If Len(txtipadd3.Text) >= 3 Then
            If (Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255) Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd4_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtipadd4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            txtsubnetmask1.Focus()
        End If
    End Sub

    Private Sub txtipadd4_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd4.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid last octet moves focus to the first mask box, whose GotFocus handler then proposes a
    ''' default mask.
    ''' </summary>
    Private Sub txtipadd4_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtipadd4.TextChanged
        If Len(txtipadd4.Text) >= 3 Then
            If (Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255) Then
                txtsubnetmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Before proposing a mask, makes sure all four address octets are filled. The first empty one,
    ''' checked from left to right, gets focus and the rest of the handler is skipped.
    ''' </summary>
    Private Sub txtsubnetmask1_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtsubnetmask1.GotFocus

        If txtipadd1.Text = "" Then
            txtipadd1.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        ElseIf txtipadd2.Text = "" Then
            txtipadd2.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        ElseIf txtipadd3.Text = "" Then
            txtipadd3.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        ElseIf txtipadd4.Text = "" Then
            txtipadd4.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If

        Dim strsplit() As String
        If txtipadd4.Text <> "" Then
            ' The octet box accepts only digits, so splitting on "." gives back the whole text as
            ' element 0.
            strsplit = Split(txtipadd1.Text, ".")
            ' Picks the classful default mask from the first octet. For example, 172 falls in
            ' 128–191 and gives 255.255.0.0. Writing "255" into a mask box fires that box's
            ' TextChanged handler, which moves focus to the next mask box. A first octet of 224 or
            ' above matches no branch and leaves the mask boxes unchanged.
            If CDbl(strsplit(0)) >= 0 And CDbl(strsplit(0)) <= 127 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 0
                txtsubnetmask3.Text = 0
                txtsubnetmask4.Text = 0
            ElseIf CDbl(strsplit(0)) >= 128 And CDbl(strsplit(0)) <= 191 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 255
                txtsubnetmask3.Text = 0
                txtsubnetmask4.Text = 0
            ElseIf CDbl(strsplit(0)) >= 192 And CDbl(strsplit(0)) <= 223 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 255
                txtsubnetmask3.Text = 255
                txtsubnetmask4.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Right is handled here, so Left does not go back to the last address octet.
    ''' </summary>
    Private Sub txtsubnetmask1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask2.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask1.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same three-character rule as the address octets. Because this handler fires when GotFocus
    ''' writes "255" into the box, that default value also pushes focus forward.
    ''' </summary>
    Private Sub txtsubnetmask1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtsubnetmask1.TextChanged
        If Len(txtsubnetmask1.Text) >= 3 Then
            If (Val(txtsubnetmask1.Text) >= 0 And Val(txtsubnetmask1.Text) <= 255) Then
                txtsubnetmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubnetmask1.Text = ""
                txtsubnetmask1.Focus()
            End If
        End If
    End Sub

    Private Sub txtsubnetmask2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask1.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask2.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtsubnetmask2.TextChanged
        If Len(txtsubnetmask2.Text) >= 3 Then
            If (Val(txtsubnetmask2.Text) >= 0 And Val(txtsubnetmask2.Text) <= 255) Then
                txtsubnetmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask2.Text = ""
                txtsubnetmask2.Focus()
            End If
        End If
    End Sub

    Private Sub txtsubnetmask3_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask2.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask3_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask3.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask3_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtsubnetmask3.TextChanged
        If Len(txtsubnetmask3.Text) >= 3 Then
            If (Val(txtsubnetmask3.Text) >= 0 And Val(txtsubnetmask3.Text) <= 255) Then
                txtsubnetmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask3.Text = ""
                txtsubnetmask3.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Last mask box; only Left is handled.
    ''' </summary>
    Private Sub txtsubnetmask4_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtsubnetmask3.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask4_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask4.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid last mask octet hands focus to the interface selector.
    ''' </summary>
    Private Sub txtsubnetmask4_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtsubnetmask4.TextChanged
        If Len(txtsubnetmask4.Text) >= 3 Then
            If (Val(txtsubnetmask4.Text) >= 0 And Val(txtsubnetmask4.Text) <= 255) Then
                cboselinterface.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask4.Text = ""
                txtsubnetmask4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the form and emits commands block by block in a fixed order: hostname,
    ''' address/mask, gateway, interface status, duplex, speed, access VLAN, port security, trunk
    ''' encapsulation, port mode, VLAN ranges, static MAC, then maximum MAC. Any failed validation
    ''' shows a message and exits early, which leaves the form open. Blocks that passed before the
    ''' failure have already written their commands and answers.
    ''' </summary>
    Private Sub butok_Click(sender As System.Object, e As System.EventArgs) Handles butok.Click

        Dim tmpintname1 As String = ""
        Dim tmpstrip As String = ""
        Dim tmpstrmask As String = ""

        Dim i As Integer
        Dim tmpstrvlan() As String
        Dim tmpintname As String

        Dim tmpstrdefgate As String = ""

        ' Commands are built only when dev_used_ind is 2; any other value just shows a message
        ' before the form closes.
        If dev_used_ind = 2 Then

            ' An empty hostname is skipped. A non-empty one must pass condfor_hostname, which
            ' allows ASCII letters and digits only, up to 40 characters.
            If txthostname.Text <> "" Then
                If Not condfor_hostname(txthostname.Text) Then
                    MsgBox("Invalid hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txthostname.Text = ""
                    txthostname.Focus()
                    Exit Sub
                Else
                    ' The shared ifacetype, prompt and query_rec values are assigned before the
                    ' argument-less multicmdlevelcheck2 call.
                    ifacetype = "nill"
                    prompt = "(config)#"
                    query_rec = "hostname " & txthostname.Text
                    multicmdlevelcheck2()
                    Dim tmpuans1 As String = txthostname.Text
                    ' The raw hostname is the answer key compared against the answer table.
                    Call checkfor_userans(tmpuans1)
                End If
            End If
            '****************************conditions for ip address config*****************************
            If txtipadd1.Text <> "" Or txtipadd2.Text <> "" Or txtipadd3.Text <> "" Or txtipadd4.Text <> "" Then
                tmpstrip = txtipadd1.Text & "." & txtipadd2.Text & "." & txtipadd3.Text & "." & txtipadd4.Text
            End If

            If txtsubnetmask1.Text <> "" Or txtsubnetmask2.Text <> "" Or txtsubnetmask3.Text <> "" Or txtsubnetmask4.Text <> "" Then
                tmpstrmask = txtsubnetmask1.Text & "." & txtsubnetmask2.Text & "." & txtsubnetmask3.Text & "." & txtsubnetmask4.Text
            End If
            If txtdefgate1.Text <> "" Or txtdefgate2.Text <> "" Or txtdefgate3.Text <> "" Or txtdefgate4.Text <> "" Then
                tmpstrdefgate = txtdefgate1.Text & "." & txtdefgate2.Text & "." & txtdefgate3.Text & "." & txtdefgate4.Text
            End If

            ' With an address present, the checks run in this order: an interface is selected, the
            ' address is valid, a mask exists, and the mask is valid.
            If tmpstrip <> "" Then
                If cboselinterface.Text = "" Then
                    MsgBox("Select interface", MsgBoxStyle.OkOnly, "CYDEVEX")
                    cboselinterface.Focus()
                    Exit Sub
                End If
                '***********************checking for validname of ip address********************

                If CheckValidate(tmpstrip) = False Then
                    MsgBox("invalid ip address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    Exit Sub
                End If

                If tmpstrmask = "" Then
                    MsgBox("please enter mask address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    Exit Sub
                End If

                If Not CheckValidate(tmpstrmask) Then
                    MsgBox("Enter valid subnet mask", MsgBoxStyle.OkOnly, "CYDEVEX")
                    Exit Sub
                End If

                ' tmpintname1 is still empty at this point; it is only assigned by the blocks
                ' further down.
                If check_iprepeat(tmpstrip, deviceused, tmpintname1) Then
                    MsgBox("This address is already assigned to some other device,please choose another address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    Exit Sub
                End If
                ' Only the shared prompt and command globals are set here. No checkfor_userans
                ' call follows, so the address is not scored against the answer table.
                prompt = "(config)#"
                query_rec = "interface " & cboselinterface.Text
                prompt = "(config-if)#"
                query_rec = "ip address " & tmpstrip & " " & tmpstrmask

            End If

            ' An empty gateway is skipped. A valid one is sent at global config level, and the
            ' dotted string itself is the answer key.
            If tmpstrdefgate <> "" Then

                If Not CheckValidate(tmpstrdefgate) Then
                    MsgBox("Enter valid default gateway address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    Exit Sub
                Else
                    prompt = "(config)#"
                    query_rec = "ip default-gateway " & tmpstrdefgate
                    multicmdlevelcheck2()
                    Dim tmpuans1 As String = tmpstrdefgate
                    Call checkfor_userans(tmpuans1)
                End If

            End If

            ' Any status text other than "Enable" or "Disable" leaves query_rec as the "interface"
            ' line. This block never switches prompt to interface level.
            If cbointstatus.Text <> "" Then
                tmpintname1 = cboselinterface.Text
                If tmpintname1 <> "" Then

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    If cbointstatus.Text = "Enable" Then
                        query_rec = "no shutdown"
                    ElseIf cbointstatus.Text = "Disable" Then
                        query_rec = "shutdown"
                    End If
                End If
            End If

            ' Duplex, speed, access VLAN, port security, encapsulation and the mode radio buttons
            ' all follow one pattern. Each needs a selected interface and otherwise does nothing
            ' silently. Each writes the interface line and then overwrites query_rec with its own
            ' interface-level command.
            If cboduplextype.Text <> "" Then
                tmpintname1 = cboselinterface.Text
                If tmpintname1 <> "" Then

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"

                    query_rec = "duplex " & cboduplextype.Text
                End If
            End If

            If cbospeed.Text <> "" Then
                tmpintname1 = cboselinterface.Text
                If tmpintname1 <> "" Then

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"
                    query_rec = "speed " & cbospeed.Text
                End If
            End If

            If cboswportvlan.Text <> "" Then
                tmpintname1 = cboselinterface.Text
                If tmpintname1 <> "" Then

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"

                    query_rec = "switchport access vlan " & cboswportvlan.Text
                End If
            End If

            If chkportsec.Checked = True Then
                If cboselinterface.Text <> "" Then
                    tmpintname1 = cboselinterface.Text

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"
                    query_rec = "switchport port-security"
                End If
            End If

            If cboswportencap.Text <> "" Then
                tmpintname1 = cboselinterface.Text
                If tmpintname1 <> "" Then

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"

                    query_rec = "switchport trunk encapsulation " & cboswportencap.Text
                End If
            End If

            If rdoaccess.Checked = True Then
                tmpintname1 = cboselinterface.Text
                If tmpintname1 <> "" Then

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"
                    query_rec = "switchport mode access"
                End If
            End If

            If rdotrunk.Checked = True Then
                If cboselinterface.Text <> "" Then
                    tmpintname1 = cboselinterface.Text

                    prompt = "(config)#"
                    query_rec = "interface " & tmpintname1
                    prompt = "(config-if)#"
                    query_rec = "switchport mode trunk"
                End If
            End If

            ' The list count and the array bound are both checked. A range added without a VLAN
            ' shows in the list but is never stored in strvlanrange.
            If lstvlanintrange.Items.Count > 0 Then
                If UBound(strvlanrange) > 0 Then
                    ' Stops one short of UBound because the last slot of strvlanrange is the
                    ' unfilled placeholder.
                    For i = 0 To UBound(strvlanrange) - 1
                        ' For example, "interface range FastEthernet 0/1 - 5#10" splits into the
                        ' range command and "10".
                        tmpstrvlan = Split(strvlanrange(i), "#")

                        prompt = "(config)#"

                        query_rec = tmpstrvlan(0)

                        prompt = "(config-if-range)#"

                        query_rec = "switchport access vlan " & tmpstrvlan(1)
                    Next
                End If
            End If

            ' A MAC is checked before an interface is required, so a bad MAC is cleared even when
            ' no interface is chosen.
            If txtmacadd.Text <> "" Then

                If Not condfor_macaddr(txtmacadd.Text) Then
                    MsgBox("Invalid MAC address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtmacadd.Text = ""
                    txtmacadd.Focus()
                    Exit Sub
                Else

                    If cboselinterface.Text = "" Then
                        MsgBox("Select the interface", MsgBoxStyle.OkOnly, "CYDEVEX")
                        cboselinterface.Focus()
                        Exit Sub
                    End If
                    ' Reformats the selection, for example "FastEthernet0/1" becomes "FastEthernet
                    ' 0/1", before it goes into the command.
                    tmpintname = functo_retinterfacefeature(cboselinterface.Text)
                    prompt = "(config)#"
                    query_rec = "mac-address-table static " & txtmacadd.Text & " vlan 1 " & "interface " & tmpintname
                    multicmdlevelcheck2()
                    ' The answer key joins the MAC and the reformatted interface with "#", such as
                    ' "00a1.b2c3.d4e5#FastEthernet 0/1".
                    Dim tmpuans1 As String = txtmacadd.Text & "#" & tmpintname
                    Call checkfor_userans(tmpuans1)
                End If
            End If

            ' The interface is required before the count is validated. condfor_maxmacadd accepts
            ' only whole numbers from 1 to 132.
            If txtmaxmacadd.Text <> "" Then

                If cboselinterface.Text = "" Then
                    MsgBox("Select the interface", MsgBoxStyle.OkOnly, "CYDEVEX")
                    cboselinterface.Focus()
                    Exit Sub
                End If
                If Not condfor_maxmacadd(txtmaxmacadd.Text) Then
                    txtmaxmacadd.Text = ""
                    txtmaxmacadd.Focus()
                    MsgBox("Invalid maximum mac address", MsgBoxStyle.OkOnly, "CYDEVEX")
                    Exit Sub
                Else
                    prompt = "(config)#"

                    query_rec = "interface " & cboselinterface.Text

                    prompt = "(config-if)#"

                    query_rec = "switchport port-security maximum " & txtmaxmacadd.Text
                End If

            End If
            ' Reached only when no block exited early.
            MsgBox("Demo version do not support all the features", MsgBoxStyle.OkOnly, "Switch Fundamentals")
        Else
            MsgBox("Select the proper device", MsgBoxStyle.OkOnly, "CYDEVEX")
        End If
        ' Runs for both the matching and the non-matching device branch; only the early Exit Sub
        ' paths keep the form open.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Scores one user value against the answer rows for the current lab index and device. A match,
    ''' compared without regard to case, sets userans on the matching rows. Each match then checks
    ''' whether every row is now marked and, if so, records lab success.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        ' Cleared on every call, so the flag is True afterwards only if update_labanswerstable
        ' turned the lab from not-passed to passed during this call.
        gblnlabsuccess = False
        Dim tmpintname As String
        Dim tmpcorans As String
        Dim tmplcdev As String
        Dim tmpuserans As String

        ' The lab index is concatenated into the SQL while the device name is bound. OleDb binds
        ' "?" markers by position, so parameter order must follow marker order.
        Dim tmpcom As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        tmpcom.Parameters.AddWithValue("devname", If(deviceused, ""))
        Dim tmpdr As OleDbDataReader = tmpcom.ExecuteReader
        Do While tmpdr.Read
            tmpintname = tmpdr.Item(1)
            tmplcdev = tmpdr.Item(2)
            tmpcorans = tmpdr.Item(3)
            tmpuserans = tmpdr.Item(5)

            ' Compares column 1 of the row with deviceused; rows where it differs are ignored.
            If tmpintname = deviceused Then
                ' For example, a user value of "sw1" matches a stored "SW1" because both sides are
                ' upper-cased.
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    ' devname is added before corans because that is the order of the two "?"
                    ' markers.
                    Dim tmpcom2 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    tmpcom2.Parameters.AddWithValue("devname", If(deviceused, ""))
                    tmpcom2.Parameters.AddWithValue("corans", If(tmpcorans, ""))
                    tmpcom2.ExecuteNonQuery()

                    ' Re-checked after every marked row, so success can be recorded as soon as the
                    ' last missing answer arrives.
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If

        Loop

        tmpdr.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the number of answer rows for this lab and device equals the number of
    ''' those rows with userans set. With no rows at all, both counts are 0 and the result is True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim tmpcom As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        tmpcom.Parameters.AddWithValue("devname", If(deviceused, ""))
        Dim tmpdr As OleDbDataReader = tmpcom.ExecuteReader
        tmpdr.Read()
        Dim tmpcorans1 As Integer = tmpdr.Item(0)
        tmpdr.Close()

        ' Access SQL treats yes as a boolean true literal, so this counts rows already marked
        ' answered.
        Dim tmpcom2 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        tmpcom2.Parameters.AddWithValue("devname", If(deviceused, ""))
        Dim tmpdr2 As OleDbDataReader = tmpcom2.ExecuteReader
        tmpdr2.Read()
        Dim tmpuserans1 As Integer = tmpdr2.Item(0)
        tmpdr2.Close()
        If tmpcorans1 = tmpuserans1 Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    ''' <summary>
    ''' Sets labsuccess for this lab and device only when it is not already set, and raises
    ''' gblnlabsuccess on that transition.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim tmpflag As Boolean
        Dim tmpcom1 As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        tmpcom1.Parameters.AddWithValue("devname", If(deviceused, ""))
        Dim tmpdr As OleDbDataReader = tmpcom1.ExecuteReader
        If tmpdr.HasRows Then
            tmpdr.Read()
            tmpflag = tmpdr.Item(0)
        End If
        tmpdr.Close()
        ' With no matching row, tmpflag keeps its default of False. The update still runs, and its
        ' WHERE clause then matches nothing.
        If tmpflag = False Then
            gblnlabsuccess = True
            Dim tmpcom As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            tmpcom.Parameters.AddWithValue("devname", If(deviceused, ""))
            tmpcom.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Inserts a space between the interface type and its number. "FastEthernet0/1" becomes
    ''' "FastEthernet 0/1", "Port1.5" becomes "Port 1.5", and "vlan 1", which has neither separator,
    ''' splits off its last character as "vlan " plus "1", giving "vlan  1". The input must be
    ''' non-empty, since Left with a negative length raises an exception.
    ''' </summary>
    Private Function functo_retinterfacefeature(ByVal strinttype As String) As String
        Dim strint As String = strinttype
        Dim typeport As String
        Dim ind As Integer
        Dim strname, strname1 As String
        ind = InStr(strint, "/")
        Dim ind1 As Integer = InStr(strint, ".")
        If ind > 0 Then
            ' The number part starts one character before the first "/". A multi-digit slot such
            ' as "Gi10/1" therefore splits as "Gi1" and "0/1".
            strname1 = Mid(strint, ind - 1)
            strname = Strings.Left(strint, Len(strint) - Len(strname1))
        Else
            If ind1 > 0 Then
                strname1 = Mid(strint, ind1 - 1)
                strname = Strings.Left(strint, Len(strint) - Len(strname1))
            Else
                ' With no "/" or ".", only the final character is treated as the number.
                strname = Strings.Left(strint, Len(strint) - 1)
                strname1 = Strings.Right(strint, 1)
            End If
        End If
        strname = strname & " " & strname1
        typeport = strname

        Return typeport
    End Function
    ''' <summary>
    ''' Accepts exactly three dot-separated groups of exactly four characters each, such as
    ''' "00a1.b2c3.d4e5". A string like "00a1.b2c3" has UBound 1 and fails immediately, and a
    ''' five-character group fails the length test.
    ''' </summary>
    Private Function condfor_macaddr(ByVal cmndvalue As String) As Boolean
        Dim tmpstr() As String
        tmpstr = Split(cmndvalue, ".")
        condfor_macaddr = False
        If UBound(tmpstr) = 2 Then
            condfor_macaddr = True
            For i = 0 To UBound(tmpstr)
                If Len(tmpstr(i)) = 4 Then
                    ' The character list "[a-f 0-9]" contains a space as well as a-f and 0-9, so a
                    ' space is also accepted in a group.
                    If Not tmpstr(i) Like "[a-f 0-9][a-f 0-9][a-f 0-9][a-f 0-9]" Then
                        condfor_macaddr = False
                        Exit For
                    End If
                Else
                    condfor_macaddr = False
                    Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' The value must be all digits and between 1 and 132 inclusive; "0", "133" and "" all fail.
    ''' </summary>
    Private Function condfor_maxmacadd(ByVal cmndvalue As String) As Boolean
        condfor_maxmacadd = False
        If condtocheck_numeric(cmndvalue) Then
            If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 132 Then
                condfor_maxmacadd = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Walks the string from the left one character at a time, requiring ASCII codes 48–57. The
    ''' first non-digit stops the loop with False. An empty string runs no iterations and returns
    ''' the initial False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean

        Dim tmpintval As Integer
        Dim tmpstrval As String
        Dim tmpconformflag As Boolean = False
        tmpstrval = cmdval
        For i = 1 To Len(cmdval)
            tmpintval = Asc(Strings.Left(tmpstrval, 1))
            If tmpintval >= 48 And tmpintval <= 57 Then
                tmpconformflag = True
            Else
                tmpconformflag = False
                Exit For
            End If
            tmpstrval = Strings.Right(tmpstrval, Len(tmpstrval) - 1)
        Next
        condtocheck_numeric = tmpconformflag
    End Function
    ''' <summary>
    ''' The walk stops at the first character outside ASCII digits and letters, for example the "-"
    ''' in "core-sw". An empty input runs no iterations, so the flag stays False.
    ''' </summary>
    Private Function condfor_hostname(ByVal cmdval As String) As Boolean
        Dim i, tmpintval As Integer
        Dim tmpconformflag As Boolean
        Dim tmpstrlen As Integer
        tmpstrlen = Len(cmdval)

        Dim tmpstrval As String
        tmpstrval = cmdval
        For i = 1 To Len(cmdval)
            tmpintval = Asc(Strings.Left(tmpstrval, 1))

            'these unicode are for uppercase 65-90 and for lowercase 97 to 122 and also for digits 48-57
            If (tmpintval >= 48 And tmpintval <= 57) Or (tmpintval >= 65 And tmpintval <= 90) Or (tmpintval >= 97 And tmpintval <= 122) Then
                tmpconformflag = True
            Else
                tmpconformflag = False
                Exit For
            End If
            tmpstrval = Strings.Right(tmpstrval, Len(tmpstrval) - 1)
        Next
        condfor_hostname = False
        ' Length is checked separately, so a 41-character alphanumeric name still fails.
        If tmpstrlen <= 40 And tmpconformflag Then
            condfor_hostname = True
        End If

    End Function

    ''' <summary>
    ''' blnisfrunning is cleared only when the close reason is UserClosing; other close reasons
    ''' leave it unchanged.
    ''' </summary>
    Private Sub frmswitchfundamentals_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    ''' <summary>
    ''' Interfaces are loaded before fetch_switchdetails, so the "vlan 1" entry already exists when
    ''' the saved address selects it.
    ''' </summary>
    Private Sub frmswitchfundamentals_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Starts strvlanrange with a single unfilled slot, which butadd_Click fills first.
        ReDim strvlanrange(0)
        cboswportvlan.Items.Clear()
        cboswportvlanrange.Items.Clear()
        fill_vlandetails()
        fill_interface_details()
        fetch_switchdetails()
    End Sub

    ''' <summary>
    ''' Reads the device's interface names from the table named by riptbl and fills the selector and
    ''' both range pickers.
    ''' </summary>
    Private Sub fill_interface_details()
        Dim devindex As Integer
        devindex = functoret_devindex()
        cboselinterface.Items.Clear()
        cbointrange1.Items.Clear()
        cbointrange2.Items.Clear()
        Dim tmpcom As New OleDbCommand("select int_name from " & riptbl & " where ref=" & devindex, con)
        Dim tmpdr As OleDbDataReader = tmpcom.ExecuteReader
        While (tmpdr.Read())
            cboselinterface.Items.Add(tmpdr.Item(0))
            cbointrange1.Items.Add(tmpdr.Item(0))
            cbointrange2.Items.Add(tmpdr.Item(0))
        End While
        ' "vlan 1" is added only to the interface selector, not to the range pickers.
        cboselinterface.Items.Add("vlan 1")

        tmpdr.Close()
    End Sub

    ''' <summary>
    ''' Each config variable is a row, and each device has its own column. For each variable, the
    ''' value comes from the column whose name matches deviceused, compared without regard to case.
    ''' Only the first returned row is read. A missing row or column leaves the value as an empty
    ''' string.
    ''' </summary>
    Private Sub fetch_switchdetails()
        Dim tmpdt As New DataTable
        Dim tmphostname As String = ""
        Dim tmpipaddstr As String = ""

        Dim tmpcom As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        tmpcom.Fill(tmpdt)
        For Each tmprow As DataRow In tmpdt.Rows
            For Each tmpcol As DataColumn In tmpdt.Columns
                If StrComp(tmpcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    tmphostname = tmprow.Item(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        txthostname.Text = tmphostname

        ' Only rows are cleared, and the column set stays in place for the next Fill on the same
        ' table.
        tmpdt.Rows.Clear()

        Dim tmpcom1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        tmpcom1.Fill(tmpdt)
        For Each tmprow1 As DataRow In tmpdt.Rows
            For Each tmpcol1 As DataColumn In tmpdt.Columns
                If StrComp(tmpcol1.ColumnName, deviceused, vbTextCompare) = 0 Then
                    tmpipaddstr = tmprow1.Item(tmpcol1)
                    Exit For
                End If
            Next
            Exit For
        Next
        tmpdt.Rows.Clear()

        Dim tmpipmask As String = ""
        Dim tmpcom2 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        tmpcom2.Fill(tmpdt)
        For Each tmprow2 As DataRow In tmpdt.Rows
            For Each tmpcol2 As DataColumn In tmpdt.Columns
                If StrComp(tmpcol2.ColumnName, deviceused, vbTextCompare) = 0 Then
                    tmpipmask = tmprow2.Item(tmpcol2)
                    Exit For
                End If
            Next
            Exit For
        Next
        tmpdt.Rows.Clear()

        Dim tmpdefgate As String = ""
        Dim tmpcom4 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        tmpcom4.Fill(tmpdt)
        For Each tmprow3 As DataRow In tmpdt.Rows
            For Each tmpcol3 As DataColumn In tmpdt.Columns
                If StrComp(tmpcol3.ColumnName, deviceused, vbTextCompare) = 0 Then
                    tmpdefgate = tmprow3.Item(tmpcol3)
                    Exit For
                End If
            Next
            Exit For
        Next
        tmpdt.Rows.Clear()

        ' Setting the octet boxes raises their TextChanged handlers, so three-digit values can
        ' move focus across the boxes while loading.
        display_switchipaddress(tmpipaddstr)
        dispipmask(tmpipmask)
        dispdefgateadd(tmpdefgate)
    End Sub

    ''' <summary>
    ''' "Unassigned" and an empty string both leave the mask boxes untouched; Split of "" gives a
    ''' single element, so UBound is 0. Once there is more than one part, exactly four parts are
    ''' expected.
    ''' </summary>
    Private Sub dispipmask(ByVal ipmaskadd As String)
        If ipmaskadd <> "Unassigned" Then
            Dim strip() As String = Split(ipmaskadd, ".")
            If UBound(strip) > 0 Then
                txtsubnetmask1.Text = strip(0)
                txtsubnetmask2.Text = strip(1)
                txtsubnetmask3.Text = strip(2)
                txtsubnetmask4.Text = strip(3)
            End If
        End If
    End Sub

    Private Sub dispdefgateadd(ByVal defgate As String)
        If defgate <> "Unassigned" Then
            Dim strip() As String = Split(defgate, ".")
            If UBound(strip) > 0 Then
                txtdefgate1.Text = strip(0)
                txtdefgate2.Text = strip(1)
                txtdefgate3.Text = strip(2)
                txtdefgate4.Text = strip(3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects "vlan 1" for any value other than "Unassigned", including an empty one, even when no
    ''' octets are filled.
    ''' </summary>
    Private Sub display_switchipaddress(ByVal ip_add As String)
        If ip_add <> "Unassigned" Then
            Dim strip() As String = Split(ip_add, ".")
            If UBound(strip) > 0 Then
                txtipadd1.Text = strip(0)
                txtipadd2.Text = strip(1)
                txtipadd3.Text = strip(2)
                txtipadd4.Text = strip(3)
            End If
            cboselinterface.Text = "vlan 1"
        End If
    End Sub

    ''' <summary>
    ''' Loads column 0 of the device's vlan_info rows into both VLAN pickers.
    ''' </summary>
    Private Sub fill_vlandetails()
        Dim tmprdr As OleDbDataReader
        Dim dev_ind As Integer
        dev_ind = functoret_devindex()
        Dim tmpcom As New OleDbCommand("select * from vlan_info where ref_dev=" & dev_ind, con)
        tmprdr = tmpcom.ExecuteReader
        While tmprdr.Read
            cboswportvlan.Items.Add(tmprdr.Item(0))
            cboswportvlanrange.Items.Add(tmprdr.Item(0))
        End While
        tmprdr.Close()
    End Sub

    ''' <summary>
    ''' Returns column 0 of the first row whose dev_name equals deviceused, or 0 when no row
    ''' matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim devname As String = deviceused
        Dim devindex As Integer
        Dim tmpcmdtoretdevind As String = "SELECT * from " & rdevtble & " where dev_name = ? "
        Dim tmpcomtoretdevind As New OleDbCommand(tmpcmdtoretdevind, con)
        tmpcomtoretdevind.Parameters.AddWithValue("dev_name", If(devname, ""))
        Dim tmprdrtoretdevind As OleDbDataReader = tmpcomtoretdevind.ExecuteReader()
        If tmprdrtoretdevind.HasRows = True Then
            tmprdrtoretdevind.Read()
            devindex = tmprdrtoretdevind.Item(0)
        End If
        tmprdrtoretdevind.Close()
        Return devindex
    End Function

    ''' <summary>
    ''' Discards typed characters so the combo box value comes from its list; the same handler
    ''' pattern follows for the other combo boxes.
    ''' </summary>
    Private Sub cboduplextype_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboduplextype.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Warns as soon as a duplex value is picked without an interface; the choice itself is kept.
    ''' </summary>
    Private Sub cboduplextype_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboduplextype.SelectedIndexChanged
        If cboduplextype.Text <> "" Then
            If cboselinterface.Text = "" Then
                MsgBox("Select the interface port to which assign the duplex type")
                cboselinterface.Focus()
            End If
        End If
    End Sub

    Private Sub cboswportvlan_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboswportvlan.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboswportvlan_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboswportvlan.SelectedIndexChanged
        If cboswportvlan.Text <> "" Then
            If cboselinterface.Text = "" Then
                MsgBox("Select the interface port to which assign the vlan number")
                cboselinterface.Focus()
            End If
        End If
    End Sub

    Private Sub cbointrange1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbointrange1.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbointrange2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbointrange2.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboselinterface_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboselinterface.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbospeed_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbospeed.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboswportencap_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboswportencap.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboswportencap_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboswportencap.SelectedIndexChanged
        If cboswportencap.Text <> "" Then
            If cboselinterface.Text = "" Then
                MsgBox("Select the interface port to which assign the vlan number")
                cboselinterface.Focus()
            End If
        End If
    End Sub
    Private Sub cbospeed_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbospeed.SelectedIndexChanged

        If cbospeed.Text <> "" Then
            If cboselinterface.Text = "" Then
                MsgBox("Select the interface port to which assign the vlan number")
                cboselinterface.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing any commands or answers.
    ''' </summary>
    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds one interface-range entry from the two range pickers. For example, "FastEthernet0/1"
    ''' and "FastEthernet0/5" give "FastEthernet 0/1 - 5". The entry is stored and scored only when
    ''' a VLAN is also chosen.
    ''' </summary>
    Private Sub butadd_Click(sender As System.Object, e As System.EventArgs) Handles butadd.Click

        If dev_used_ind = 2 Then

            If cbointrange1.Text <> "" And cbointrange2.Text <> "" Then
                Dim tmpfetreval1, tmpfetreval2 As String
                tmpfetreval1 = functo_retinterfacefeature(cbointrange1.Text)
                tmpfetreval2 = cbointrange2.Text
                ' Keeps the text after the first "/" of the end interface. An end name without "/"
                ' has no element 1 and raises an exception.
                Dim tmpspval() As String = Split(tmpfetreval2, "/")
                tmpfetreval2 = tmpspval(1)
                lstvlanintrange.Items.Add(tmpfetreval1 & " - " & tmpfetreval2)
                If cboswportvlanrange.Text <> "" Then
                    ' The VLAN goes into the list as its own item after the range line.
                    lstvlanintrange.Items.Add(cboswportvlanrange.Text)

                    ' Fills the current placeholder, then grows the array so a new unfilled
                    ' placeholder stays last.
                    strvlanrange(UBound(strvlanrange)) = "interface range " & tmpfetreval1 & " - " & tmpfetreval2 & "#" & cboswportvlanrange.Text
                    ReDim Preserve strvlanrange(UBound(strvlanrange) + 1)
                    ' The answer key is the range text and the VLAN joined by "#", such as
                    ' "FastEthernet 0/1 - 5#10".
                    Dim tmpuans1 As String = tmpfetreval1 & " - " & tmpfetreval2 & "#" & cboswportvlanrange.Text
                    Call checkfor_userans(tmpuans1)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Arrow-key navigation and the digit filter for the gateway boxes match the address octet
    ''' boxes.
    ''' </summary>
    Private Sub txtdefgate1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate2.Focus()
        End If
    End Sub

    Private Sub txtdefgate1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate1.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same three-character range check as the address octets, advancing to the next gateway box.
    ''' </summary>
    Private Sub txtdefgate1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtdefgate1.TextChanged
        If Len(txtdefgate1.Text) >= 3 Then
            If (Val(txtdefgate1.Text) >= 0 And Val(txtdefgate1.Text) <= 255) Then
                txtdefgate2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate1.Text = ""
                txtdefgate1.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdefgate1.Focus()
        End If
    End Sub

    Private Sub txtdefgate2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate2.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdefgate3_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdefgate2.Focus()
        End If
    End Sub

    Private Sub txtdefgate3_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate3.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Right from the last gateway box goes to the duplex picker.
    ''' </summary>
    Private Sub txtdefgate4_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtdefgate3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            cboduplextype.Focus()
        End If
    End Sub

    Private Sub txtdefgate4_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate4.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid last gateway octet moves focus to the duplex picker.
    ''' </summary>
    Private Sub txtdefgate4_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtdefgate4.TextChanged
        If Len(txtdefgate4.Text) >= 3 Then
            If (Val(txtdefgate4.Text) >= 0 And Val(txtdefgate4.Text) <= 255) Then
                cboduplextype.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate4.Text = ""
                txtdefgate4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Completes the checks for the middle gateway octets with the same rule: a three-character
    ''' value from 0 to 255 advances focus, and anything else is cleared.
    ''' </summary>
    Private Sub txtdefgate2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtdefgate2.TextChanged
        If Len(txtdefgate2.Text) >= 3 Then
            If (Val(txtdefgate2.Text) >= 0 And Val(txtdefgate2.Text) <= 255) Then
                txtdefgate3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate2.Text = ""
                txtdefgate2.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate3_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtdefgate3.TextChanged
        If Len(txtdefgate3.Text) >= 3 Then
            If (Val(txtdefgate3.Text) >= 0 And Val(txtdefgate3.Text) <= 255) Then
                txtdefgate4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate3.Text = ""
                txtdefgate3.Focus()
            End If
        End If
    End Sub


End Class
