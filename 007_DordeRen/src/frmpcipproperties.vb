' Drives a form for editing one device's IPv4 settings. It has four one-octet text boxes each for
' address, subnet mask, default gateway, preferred DNS and alternate DNS, plus option pairs
' choosing automatic or manual address and DNS. On load, fetchipv4prop reads the pcipv4prop row
' for the device named by deviceused and its interface, then fills the boxes and sets options and
' enabled states. While typing, KeyPress handlers admit only digits and control keys, KeyDown
' handlers move between octets on arrow keys, and TextChanged handlers check a three-digit octet
' against 0–255 and advance focus, so an entry can be typed straight through to the OK button. OK
' writes either the automatic flag or the manual address (to the table named by riptbl and to
' pcipv4prop) and then the DNS servers, all through the shared connection con with positional ?
' parameters.
Imports System.Data.OleDb
Public Class frmpcipproperties
    ''' <summary>
    ''' Right arrow jumps to the second octet wherever the caret sits inside the text; the first box
    ''' has no left neighbour, so only Right is handled.
    ''' </summary>
    Private Sub txtstartipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtstartipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtstartipadd2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Rejects any keystroke that is neither a digit nor a control character; Char.IsControl lets
    ''' Backspace through so an octet can still be edited, and setting Handled stops the character
    ''' from reaching the box.
    ''' </summary>
    Private Sub txtstartipadd1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtstartipadd1.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts once the box holds three characters. Val turns the text into a number, so '045' gives
    ''' 45 and advances, while '256' fails, shows the message and empties the box; shorter entries
    ''' such as '25' wait for more input or an arrow key. Setting Text from code also raises this
    ''' event, so loading a three-digit value moves focus too.
    ''' </summary>
    Private Sub txtstartipadd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtstartipadd1.TextChanged
        If Len(txtstartipadd1.Text) >= 3 Then
            If (Val(txtstartipadd1.Text) >= 0 And Val(txtstartipadd1.Text) <= 255) Then
                txtstartipadd2.Focus()

            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                ' Clearing the text raises TextChanged again, but with length 0 the outer check
                ' ignores it, so there is no loop.
                txtstartipadd1.Text = ""
                txtstartipadd1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Middle octets handle both arrows, moving one box right or left.
    ''' </summary>
    Private Sub txtstartipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtstartipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtstartipadd3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtstartipadd1.Focus()
        End If
    End Sub

    Private Sub txtstartipadd2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtstartipadd2.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same three-digit rule as the first octet, passing focus on to the third box.
    ''' </summary>
    Private Sub txtstartipadd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtstartipadd2.TextChanged
        If Len(txtstartipadd2.Text) >= 3 Then
            If (Val(txtstartipadd2.Text) >= 0 And Val(txtstartipadd2.Text) <= 255) Then
                txtstartipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtstartipadd2.Text = ""
                txtstartipadd2.Focus()
            End If
        End If
    End Sub

    Private Sub txtstartipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtstartipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtstartipadd4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtstartipadd2.Focus()
        End If
    End Sub

    Private Sub txtstartipadd3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtstartipadd3.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Third octet advances to the fourth; the fourth address box has no range check of this kind,
    ''' its TextChanged handler at the end of the class derives a subnet mask instead.
    ''' </summary>
    Private Sub txtstartipadd3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtstartipadd3.TextChanged
        If Len(txtstartipadd3.Text) >= 3 Then
            If (Val(txtstartipadd3.Text) >= 0 And Val(txtstartipadd3.Text) <= 255) Then
                txtstartipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtstartipadd3.Text = ""
                txtstartipadd3.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Last octet only moves back, since there is no next box in this group.
    ''' </summary>
    Private Sub txtstartipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtstartipadd4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtstartipadd3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same digit-only filter; the mask, gateway and DNS groups repeat this filter and the arrow
    ''' handlers unchanged.
    ''' </summary>
    Private Sub txtstartipadd4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtstartipadd4.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Whenever the first mask box receives focus, every address octet must be filled; the first
    ''' empty one, checked in order 1 to 4, takes focus back and a message is shown. When all are
    ''' filled, the mask boxes are overwritten with a mask chosen from the first octet, so any mask
    ''' typed earlier is replaced each time focus enters here.
    ''' </summary>
    Private Sub txtsubnetmask1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask1.GotFocus
        If txtstartipadd1.Text = "" Then
            txtstartipadd1.Focus()
            MsgBox("invalid ip address,please check")
        ElseIf txtstartipadd2.Text = "" Then
            txtstartipadd2.Focus()
            MsgBox("invalid ip address,please check")
        ElseIf txtstartipadd3.Text = "" Then
            txtstartipadd3.Focus()
            MsgBox("invalid ip address,please check")
        ElseIf txtstartipadd4.Text = "" Then
            txtstartipadd4.Focus()
            MsgBox("invalid ip address,please check")
        Else
            If Not txtstartipadd4.Text = "" Then
                Dim ipa_arr() As String
                Dim ipa_sec As String
                ipa_arr = Split(txtstartipadd1.Text, ".")
                ipa_sec = ipa_arr(0)
                If (ipa_sec >= 0 And ipa_sec <= 127) Then
                    txtsubnetmask1.Text = 255
                    txtsubnetmask2.Text = 0
                    txtsubnetmask3.Text = 0
                    txtsubnetmask4.Text = 0
                ElseIf (ipa_sec >= 128 And ipa_sec <= 191) Then
                    txtsubnetmask1.Text = 255
                    txtsubnetmask2.Text = 255
                    txtsubnetmask3.Text = 0
                    txtsubnetmask4.Text = 0
                ElseIf (ipa_sec >= 192 And ipa_sec <= 223) Then
                    txtsubnetmask1.Text = 255
                    txtsubnetmask2.Text = 255
                    txtsubnetmask3.Text = 255
                    txtsubnetmask4.Text = 0
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Mask boxes use the same arrow navigation as the address boxes.
    ''' </summary>
    Private Sub txtsubnetmask1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask2.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask1.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask1.TextChanged
        If Len(txtsubnetmask1.Text) >= 3 Then
            If (Val(txtsubnetmask1.Text) >= 0 And Val(txtsubnetmask1.Text) <= 255) Then
                txtsubnetmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask1.Text = ""
                txtsubnetmask1.Focus()
            End If
        End If
    End Sub

    Private Sub txtsubnetmask2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask1.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask2.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask2.TextChanged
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

    Private Sub txtsubnetmask3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask2.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask3.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask3.TextChanged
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

    Private Sub txtsubnetmask4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtsubnetmask3.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask4.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The fourth mask octet hands focus across groups to the first gateway octet, so address,
    ''' mask, gateway and DNS form one typing chain.
    ''' </summary>
    Private Sub txtsubnetmask4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask4.TextChanged
        If Len(txtsubnetmask4.Text) >= 3 Then
            If (Val(txtsubnetmask4.Text) >= 0 And Val(txtsubnetmask4.Text) <= 255) Then
                txtdefgate1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask4.Text = ""
                txtsubnetmask4.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate2.Focus()
        End If
    End Sub

    Private Sub txtdefgate1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate1.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Gateway octets follow the same rules; the gateway may be left wholly or partly empty, in
    ''' which case saving stores 'UA' instead of a dotted address.
    ''' </summary>
    Private Sub txtdefgate1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate1.TextChanged
        If Len(txtdefgate1.Text) >= 3 Then
            If (Val(txtdefgate1.Text) >= 0 And Val(txtdefgate1.Text) <= 255) Then
                txtdefgate2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtdefgate1.Text = ""
                txtdefgate1.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdefgate1.Focus()
        End If
    End Sub

    Private Sub txtdefgate2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate2.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdefgate2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate2.TextChanged
        If Len(txtdefgate2.Text) >= 3 Then
            If (Val(txtdefgate2.Text) >= 0 And Val(txtdefgate2.Text) <= 255) Then
                txtdefgate3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtdefgate2.Text = ""
                txtdefgate2.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdefgate2.Focus()
        End If
    End Sub

    Private Sub txtdefgate3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate3.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdefgate3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate3.TextChanged
        If Len(txtdefgate3.Text) >= 3 Then
            If (Val(txtdefgate3.Text) >= 0 And Val(txtdefgate3.Text) <= 255) Then
                txtdefgate4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtdefgate3.Text = ""
                txtdefgate3.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtdefgate3.Focus()
        End If
    End Sub

    Private Sub txtdefgate4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate4.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Fourth gateway octet passes focus on to the first preferred DNS octet.
    ''' </summary>
    Private Sub txtdefgate4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate4.TextChanged
        If Len(txtdefgate4.Text) >= 3 Then
            If (Val(txtdefgate4.Text) >= 0 And Val(txtdefgate4.Text) <= 255) Then
                txtprefdns1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtdefgate4.Text = ""
                txtdefgate4.Focus()
            End If
        End If
    End Sub

    Private Sub txtprefdns1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtprefdns1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtprefdns2.Focus()
        End If
    End Sub

    Private Sub txtprefdns1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtprefdns1.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Preferred DNS octets repeat the range check and auto-advance of the other groups.
    ''' </summary>
    Private Sub txtprefdns1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtprefdns1.TextChanged
        If Len(txtprefdns1.Text) >= 3 Then
            If (Val(txtprefdns1.Text) >= 0 And Val(txtprefdns1.Text) <= 255) Then
                txtprefdns2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtprefdns1.Text = ""
                txtprefdns1.Focus()
            End If
        End If
    End Sub

    Private Sub txtprefdns2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtprefdns2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtprefdns3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtprefdns1.Focus()
        End If
    End Sub

    Private Sub txtprefdns2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtprefdns2.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtprefdns2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtprefdns2.TextChanged
        If Len(txtprefdns2.Text) >= 3 Then
            If (Val(txtprefdns2.Text) >= 0 And Val(txtprefdns2.Text) <= 255) Then
                txtprefdns3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtprefdns2.Text = ""
                txtprefdns2.Focus()
            End If
        End If
    End Sub

    Private Sub txtprefdns3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtprefdns3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtprefdns4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtprefdns2.Focus()
        End If
    End Sub

    Private Sub txtprefdns3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtprefdns3.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtprefdns3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtprefdns3.TextChanged
        If Len(txtprefdns3.Text) >= 3 Then
            If (Val(txtprefdns3.Text) >= 0 And Val(txtprefdns3.Text) <= 255) Then
                txtprefdns4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtprefdns3.Text = ""
                txtprefdns3.Focus()
            End If
        End If
    End Sub

    Private Sub txtprefdns4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtprefdns4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtprefdns3.Focus()
        End If
    End Sub

    Private Sub txtprefdns4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtprefdns4.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Fourth preferred DNS octet moves on to the alternate DNS group.
    ''' </summary>
    Private Sub txtprefdns4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtprefdns4.TextChanged
        If Len(txtprefdns4.Text) >= 3 Then
            If (Val(txtprefdns4.Text) >= 0 And Val(txtprefdns4.Text) <= 255) Then
                txtaltdns1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtprefdns4.Text = ""
                txtprefdns4.Focus()
            End If
        End If
    End Sub
    Private Sub txtaltdns1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtaltdns1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtaltdns2.Focus()
        End If
    End Sub

    Private Sub txtaltdns1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtaltdns1.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Alternate DNS octets repeat the same three-digit rule.
    ''' </summary>
    Private Sub txtaltdns1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtaltdns1.TextChanged
        If Len(txtaltdns1.Text) >= 3 Then
            If (Val(txtaltdns1.Text) >= 0 And Val(txtaltdns1.Text) <= 255) Then
                txtaltdns2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtaltdns1.Text = ""
                txtaltdns1.Focus()
            End If
        End If
    End Sub


    Private Sub txtaltdns2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtaltdns2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtaltdns3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtaltdns1.Focus()
        End If
    End Sub

    Private Sub txtaltdns2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtaltdns2.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtaltdns2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtaltdns2.TextChanged
        If Len(txtaltdns2.Text) >= 3 Then
            If (Val(txtaltdns2.Text) >= 0 And Val(txtaltdns2.Text) <= 255) Then
                txtaltdns3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtaltdns2.Text = ""
                txtaltdns2.Focus()
            End If
        End If

    End Sub

    Private Sub txtaltdns3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtaltdns3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtaltdns4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtaltdns2.Focus()
        End If
    End Sub

    Private Sub txtaltdns3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtaltdns3.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtaltdns3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtaltdns3.TextChanged
        If Len(txtaltdns3.Text) >= 3 Then
            If (Val(txtaltdns3.Text) >= 0 And Val(txtaltdns3.Text) <= 255) Then
                txtaltdns4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtaltdns3.Text = ""
                txtaltdns3.Focus()
            End If
        End If
    End Sub


    Private Sub txtaltdns4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtaltdns4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtaltdns3.Focus()
        End If
    End Sub

    Private Sub txtaltdns4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtaltdns4.KeyPress
        If Not (Char.IsDigit(e.KeyChar)) And Not (Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The final octet of the whole chain sends focus to the OK button, so typing the last valid
    ''' octet lands there.
    ''' </summary>
    Private Sub txtaltdns4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtaltdns4.TextChanged
        If Len(txtaltdns4.Text) >= 3 Then
            If (Val(txtaltdns4.Text) >= 0 And Val(txtaltdns4.Text) <= 255) Then
                butok.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtaltdns4.Text = ""
                txtaltdns4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves according to the chosen options and closes. With a manual address, an empty address
    ''' octet makes validation fail, and GoTo cont1 jumps past the DNS save and Me.Close, leaving
    ''' the form open for correction. With automatic addressing only the ipautomatic flag of an
    ''' existing pcipv4prop row is set; an UPDATE with no matching hostname changes nothing.
    ''' </summary>
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        If optusefolloipadd.Checked = True Then
            If validateipmaskdefgateway() = True Then
                saveipaddmaskanddefgateway()
            Else
                GoTo cont1
            End If
        ElseIf optipaddautomatically.Checked = True Then
            ' OleDb binds ? placeholders by position: the first receives True and the second the
            ' host name, so the AddWithValue order must follow the SQL text.
            Dim autoquery As New OleDbCommand("update pcipv4prop set ipautomatic=? where hostname=?", con)
            autoquery.Parameters.AddWithValue("?", True)
            autoquery.Parameters.AddWithValue("?", deviceused)
            autoquery.ExecuteNonQuery()
        End If
        ' DNS is written only when the manual DNS option is chosen; automatic DNS saves nothing
        ' here.
        If optdnsserveraddauto.Checked = False Then
            If optusefollodnsserveradd.Checked = True Then
                savednsserveraddress()
            End If
        End If
        Me.Close()
' The label ends the method, so the failure path skips every save step and the Close.
cont1:
    End Sub
    ''' <summary>
    ''' Writes the manual address in two places: the interface row in the table named by riptbl,
    ''' keyed by device index and interface name, and the host's pcipv4prop row, updated if present
    ''' or else inserted. The interface name comes from the device category: 'Wireless PC' maps to
    ''' Wireless0, 'PC' to Ethernet0, and any other category leaves it empty, so the riptbl update
    ''' then matches only rows whose int_name is empty.
    ''' </summary>
    Private Sub saveipaddmaskanddefgateway()
        Dim pcname As String = ""
        Dim strquery As New OleDbCommand
        Dim pcipadd, pcmaskadd, pcdefgateway, dev_platform, pcmacaddr As String
        Dim devind As Integer
        Dim ip_autostate As Boolean = False
        ' The MAC value is a fixed prefix followed by whatever CreateMacAddr returns; it is called
        ' on every save and its result replaces the stored MAC in both tables.
        pcmacaddr = "00A0.c914."
        pcmacaddr &= CreateMacAddr()
        ' devind is 0 when the device name is not found, and then the riptbl update matches only
        ' rows whose ref is 0.
        devind = functoret_devindex()
        dev_platform = fetchdevplatform(deviceused)
        If dev_platform = "Wireless PC" Then
            pcname = "Wireless0"
        ElseIf dev_platform = "PC" Then
            pcname = "Ethernet0"
        End If
        pcipadd = txtstartipadd1.Text & "." & txtstartipadd2.Text & "." & _
        txtstartipadd3.Text & "." & txtstartipadd4.Text
        pcmaskadd = txtsubnetmask1.Text & "." & txtsubnetmask2.Text & "." & _
        txtsubnetmask3.Text & "." & txtsubnetmask4.Text
        ' Any empty gateway octet makes the whole gateway the literal 'UA', which the display code
        ' later skips because it contains no dot.
        If txtdefgate1.Text = "" Or txtdefgate2.Text = "" Or txtdefgate3.Text = "" Or _
            txtdefgate4.Text = "" Then
            pcdefgateway = "UA"
        Else
            pcdefgateway = txtdefgate1.Text & "." & txtdefgate2.Text & "." & txtdefgate3.Text & "." _
            & txtdefgate4.Text
        End If
        ' The table name is concatenated into the SQL text, while values go through positional
        ' placeholders, so the five AddWithValue calls must stay in the same order as ip, mask,
        ' mac_addr, ref and int_name.
        strquery = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = ?, mask = ?,mac_addr=? where ref =? and int_name = ?", con)
        strquery.Parameters.AddWithValue("?", pcipadd)
        strquery.Parameters.AddWithValue("?", pcmaskadd)
        strquery.Parameters.AddWithValue("?", pcmacaddr)
        strquery.Parameters.AddWithValue("?", devind)
        strquery.Parameters.AddWithValue("?", pcname)
        strquery.ExecuteNonQuery()

        ' Existence check for the host's row: only HasRows is used, and the reader is closed
        ' before the next command runs on the same connection.
        strquery = New OleDbCommand("select * from pcipv4prop where hostname=?", con)
        strquery.Parameters.AddWithValue("?", deviceused)
        Dim pcrdr As OleDbDataReader = strquery.ExecuteReader
        Dim pcrowfound As Boolean = pcrdr.HasRows
        pcrdr.Close()
        If pcrowfound = True Then
            ' Updating also writes ipautomatic as False, the value of ip_autostate, so a manual
            ' save overrides an earlier automatic setting.
            strquery = New OleDbCommand("update pcipv4prop set interfacetype=?,ipadd=?,maskadd=?,defgateway=?,macaddr=?,ipautomatic=? where hostname=?", con)
            strquery.Parameters.AddWithValue("?", pcname)
            strquery.Parameters.AddWithValue("?", pcipadd)
            strquery.Parameters.AddWithValue("?", pcmaskadd)
            strquery.Parameters.AddWithValue("?", pcdefgateway)
            strquery.Parameters.AddWithValue("?", pcmacaddr)
            strquery.Parameters.AddWithValue("?", ip_autostate)
            strquery.Parameters.AddWithValue("?", deviceused)
            strquery.ExecuteNonQuery()
        Else
            ' The insert lists hostname before macaddr, so its parameter order differs from the
            ' update above and must match this column list.
            strquery = New OleDbCommand("insert into pcipv4prop(interfacetype,ipadd,maskadd,defgateway,hostname,macaddr,ipautomatic) values(?,?,?,?,?,?,?)", con)
            strquery.Parameters.AddWithValue("?", pcname)
            strquery.Parameters.AddWithValue("?", pcipadd)
            strquery.Parameters.AddWithValue("?", pcmaskadd)
            strquery.Parameters.AddWithValue("?", pcdefgateway)
            strquery.Parameters.AddWithValue("?", deviceused)
            strquery.Parameters.AddWithValue("?", pcmacaddr)
            strquery.Parameters.AddWithValue("?", ip_autostate)
            strquery.ExecuteNonQuery()
        End If

        ' Runs after both writes and receives the same dotted strings that were stored.
        ip_router_populate_new(pcipadd, pcmaskadd)

    End Sub

    ''' <summary>
    ''' Looks up the device by name in the table named by rdevtble and returns column 0 of the first
    ''' matching row, converted to Integer on assignment. With no match devindex keeps its default
    ''' of 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim sqrquery As String
        Dim devindex As Integer
        Dim drdevtbl As OleDbDataReader
        sqrquery = "SELECT * from " & rdevtble & " where dev_name = ? "
        Dim strquery As New OleDbCommand(sqrquery, con)
        strquery.Parameters.AddWithValue("?", deviceused)
        drdevtbl = strquery.ExecuteReader
        If drdevtbl.HasRows = True Then
            drdevtbl.Read()
            devindex = drdevtbl.Item(0)
        End If
        drdevtbl.Close()
        Return devindex
    End Function
    ''' <summary>
    ''' Stores the preferred and alternate DNS in the host's pcipv4prop row, updating it if present
    ''' and otherwise inserting a row holding only interface, DNS and host fields. Each server
    ''' becomes 'UA' when any of its four octets is empty. dnsautomatic is written as False because
    ''' butok_Click calls this only for manual DNS.
    ''' </summary>
    Private Sub savednsserveraddress()
        Dim pcname As String = ""
        Dim pref_dns, alt_dns, dev_platform As String
        Dim dns_autostate As Boolean = False
        dev_platform = fetchdevplatform(deviceused)
        If dev_platform = "Wireless PC" Then
            pcname = "Wireless0"
        ElseIf dev_platform = "PC" Then
            pcname = "Ethernet0"
        End If
        If txtprefdns1.Text = "" Or txtprefdns2.Text = "" Or txtprefdns3.Text = "" Or txtprefdns4.Text = "" Then
            pref_dns = "UA"
        Else
            pref_dns = txtprefdns1.Text & "." & txtprefdns2.Text & "." & txtprefdns3.Text & "." & txtprefdns4.Text
        End If
        If txtaltdns1.Text = "" Or txtaltdns2.Text = "" Or txtaltdns3.Text = "" Or txtaltdns4.Text = "" Then
            alt_dns = "UA"
        Else
            alt_dns = txtaltdns1.Text & "." & txtaltdns2.Text & "." & txtaltdns3.Text & "." & txtaltdns4.Text
        End If

        Dim strquery As New OleDbCommand("select * from pcipv4prop where hostname=?", con)
        strquery.Parameters.AddWithValue("?", deviceused)
        Dim dnsrdr As OleDbDataReader = strquery.ExecuteReader
        Dim dnsrowfound As Boolean = dnsrdr.HasRows
        dnsrdr.Close()
        If dnsrowfound = True Then
            ' The update touches only interface and DNS columns, so address fields written by a
            ' manual address save are kept.
            strquery = New OleDbCommand("update pcipv4prop set interfacetype=?,pref_dns=?,alt_dns=?,dnsautomatic=? where hostname=?", con)
            strquery.Parameters.AddWithValue("?", pcname)
            strquery.Parameters.AddWithValue("?", pref_dns)
            strquery.Parameters.AddWithValue("?", alt_dns)
            strquery.Parameters.AddWithValue("?", dns_autostate)
            strquery.Parameters.AddWithValue("?", deviceused)
            strquery.ExecuteNonQuery()
        Else
            ' A new row gets only these five columns; the address columns receive whatever the
            ' table supplies by default.
            strquery = New OleDbCommand("insert into pcipv4prop(interfacetype,pref_dns,alt_dns,hostname,dnsautomatic) values(?,?,?,?,?)", con)
            strquery.Parameters.AddWithValue("?", pcname)
            strquery.Parameters.AddWithValue("?", pref_dns)
            strquery.Parameters.AddWithValue("?", alt_dns)
            strquery.Parameters.AddWithValue("?", deviceused)
            strquery.Parameters.AddWithValue("?", dns_autostate)
            strquery.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Returns Dev_cat of the named device from the Device table, or an empty string when no row
    ''' matches; callers compare it against 'Wireless PC' and 'PC' to choose the interface name.
    ''' </summary>
    Private Function fetchdevplatform(ByVal devname As String) As String
        Dim platform As String = ""
        Dim strquery As OleDbCommand
        Dim redr As OleDbDataReader
        strquery = New OleDbCommand("select Dev_cat from Device where Device_Name =?", con)
        strquery.Parameters.AddWithValue("?", devname)
        redr = strquery.ExecuteReader
        If redr.HasRows = True Then
            redr.Read()
            platform = redr.Item(0)
        End If
        redr.Close()
        Return platform
    End Function
    ''' <summary>
    ''' Checks only that all four address octets are non-empty; mask and gateway are not examined.
    ''' The function name holds the return value, set True first and lowered to False on failure.
    ''' </summary>
    Private Function validateipmaskdefgateway() As Boolean
        Dim ipadd As String = ""
        validateipmaskdefgateway = True
        If txtstartipadd1.Text = "" Or txtstartipadd2.Text = "" Or txtstartipadd3.Text = "" Or txtstartipadd4.Text = "" Then
            MsgBox("Please enter the valid ip address")
            validateipmaskdefgateway = False
        Else
            ipadd = txtstartipadd1.Text & "." & txtstartipadd2.Text & "." & txtstartipadd3.Text & "." & txtstartipadd4.Text
        End If
    End Function
    ''' <summary>
    ''' Closes without saving; nothing is written to the database on this path.
    ''' </summary>
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
        Me.Dispose(False)
    End Sub

    ''' <summary>
    ''' The form is filled from the database as it loads, before the user can interact.
    ''' </summary>
    Private Sub frmpcipproperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fetchipv4prop()
    End Sub

    ''' <summary>
    ''' Reads the pcipv4prop row for this host and interface and turns it into box contents and
    ''' option states. Columns are read by ordinal: 2 address, 3 mask, 4 gateway, 5 preferred DNS, 6
    ''' alternate DNS, 7 and 8 the automatic flags for address and DNS, so the table's column order
    ''' must stay fixed.
    ''' </summary>
    Private Sub fetchipv4prop()
        Dim drrdrw As OleDbDataReader
        Dim retif As String = ""
        Dim retdoa As String = ""
        Dim retma As String = ""
        Dim retipa As String = "'"
        Dim retdefrou As String = ""
        Dim retaltdns As String = ""
        Dim pc_platform As String = ""
        pc_platform = fetchdevplatform(deviceused)
        If pc_platform = "Wireless PC" Then
            retif = "Wireless0"
        ElseIf pc_platform = "PC" Then
            retif = "Ethernet0"
        End If

        Dim strquery As New OleDbCommand("select * from pcipv4prop where hostname=? and interfacetype=?", con)
        strquery.Parameters.AddWithValue("?", deviceused)
        strquery.Parameters.AddWithValue("?", retif)
        Dim ip_auto_state, dns_auto_state As Boolean
        drrdrw = strquery.ExecuteReader
        ' Without a row, every string stays at its initial value and both flags stay False, so the
        ' code below falls into the branch that selects the automatic options.
        If drrdrw.HasRows = True Then
            drrdrw.Read()
            retdoa = drrdrw.Item(2)
            retma = drrdrw.Item(3)
            retdefrou = drrdrw.Item(4)
            retipa = drrdrw.Item(5)
            retaltdns = drrdrw.Item(6)
            ip_auto_state = drrdrw.Item(7)
            dns_auto_state = drrdrw.Item(8)
        End If
        drrdrw.Close()

        If ip_auto_state = False Then
            ' dispipmask must run after dispipadd: filling the fourth address box fires its
            ' TextChanged handler, which writes a class-based mask, and the stored mask then
            ' overwrites it.
            dispipadd(retdoa)
            dispipmask(retma)
            dispipdefgate(retdefrou)
        End If
        If dns_auto_state = False Then
            dispprefdns(retipa)
            dispaltdns(retaltdns)
        End If
        ' A row that is not automatic but has an empty address is shown as automatic.
        ' enabledisipaddctls clears every box, including DNS values just filled above.
        If ip_auto_state = False Then
            If retdoa = "" Then
                optipaddautomatically.Checked = True
                optdnsserveraddauto.Checked = True
                enabledisipaddctls()
            Else
                ' Manual address implies manual DNS, the same pairing that optusefolloipadd_Click
                ' enforces.
                optusefolloipadd.Checked = True
                optusefollodnsserveradd.Checked = True
                endisctlsfor_usefollowingipadd()
            End If
        ElseIf ip_auto_state = True Then
            ' A stored automatic flag overrides any stored address: both automatic options are
            ' checked and both manual ones cleared explicitly.
            optipaddautomatically.Checked = True
            optdnsserveraddauto.Checked = True
            optusefolloipadd.Checked = False
            optusefollodnsserveradd.Checked = False
            enabledisipaddctls()
        End If
    End Sub
    ''' <summary>
    ''' Enables the address, mask and gateway boxes and their labels for the manual case and
    ''' disables the automatic-DNS option, because manual addressing here always comes with manual
    ''' DNS. Unlike optusefolloipadd_Click, it leaves the DNS boxes' enabled state unchanged.
    ''' </summary>
    Private Sub endisctlsfor_usefollowingipadd()
        optdnsserveraddauto.Enabled = False


        txtstartipadd1.Enabled = True

        txtstartipadd2.Enabled = True

        txtstartipadd3.Enabled = True

        txtstartipadd4.Enabled = True

        txtsubnetmask1.Enabled = True

        txtsubnetmask2.Enabled = True

        txtsubnetmask3.Enabled = True

        txtsubnetmask4.Enabled = True

        txtdefgate1.Enabled = True

        txtdefgate2.Enabled = True

        txtdefgate3.Enabled = True

        txtdefgate4.Enabled = True

        lblstartipaddress.Enabled = True
        lblsubnetmask.Enabled = True
        lbldefgateway.Enabled = True
    End Sub

    Private Sub dispaltdns(ByVal aldns As String)
        Dim ipm_arr() As String
        ipm_arr = Split(aldns, ".")
        If UBound(ipm_arr) > 0 Then
            txtaltdns1.Text = ipm_arr(0)
            txtaltdns2.Text = ipm_arr(1)
            txtaltdns3.Text = ipm_arr(2)
            txtaltdns4.Text = ipm_arr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same splitting for the address boxes; a three-digit octet set here fires that box's
    ''' TextChanged handler and moves focus, and filling the fourth box triggers the mask inference.
    ''' </summary>
    Private Sub dispipadd(ByVal pcipadd As String)
        Dim ipm_arr() As String
        ipm_arr = Split(pcipadd, ".")
        If UBound(ipm_arr) > 0 Then
            txtstartipadd1.Text = ipm_arr(0)
            txtstartipadd2.Text = ipm_arr(1)
            txtstartipadd3.Text = ipm_arr(2)
            txtstartipadd4.Text = ipm_arr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same splitting for the mask boxes, overwriting any mask inferred while the address was
    ''' filled.
    ''' </summary>
    Private Sub dispipmask(ByVal pcmaskadd As String)
        Dim ipm_arr() As String
        ipm_arr = Split(pcmaskadd, ".")
        If UBound(ipm_arr) > 0 Then
            txtsubnetmask1.Text = ipm_arr(0)
            txtsubnetmask2.Text = ipm_arr(1)
            txtsubnetmask3.Text = ipm_arr(2)
            txtsubnetmask4.Text = ipm_arr(3)
        End If
    End Sub
    ''' <summary>
    ''' A gateway stored as 'UA' has no dot, so these boxes stay as they are.
    ''' </summary>
    Private Sub dispipdefgate(ByVal defgate As String)
        Dim ipm_arr() As String
        ipm_arr = Split(defgate, ".")
        If UBound(ipm_arr) > 0 Then
            txtdefgate1.Text = ipm_arr(0)
            txtdefgate2.Text = ipm_arr(1)
            txtdefgate3.Text = ipm_arr(2)
            txtdefgate4.Text = ipm_arr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same splitting for the preferred DNS boxes; 'UA' is skipped the same way.
    ''' </summary>
    Private Sub dispprefdns(ByVal prdns As String)
        Dim ipm_arr() As String
        ipm_arr = Split(prdns, ".")
        If UBound(ipm_arr) > 0 Then
            txtprefdns1.Text = ipm_arr(0)
            txtprefdns2.Text = ipm_arr(1)
            txtprefdns3.Text = ipm_arr(2)
            txtprefdns4.Text = ipm_arr(3)
        End If
    End Sub
    ''' <summary>
    ''' Switching to automatic DNS disables and empties both DNS groups and unchecks the manual DNS
    ''' option, keeping the two DNS choices exclusive.
    ''' </summary>
    Private Sub optdnsserveraddauto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optdnsserveraddauto.Click
        txtprefdns1.Enabled = False
        txtprefdns1.Text = ""
        txtprefdns2.Enabled = False
        txtprefdns2.Text = ""
        txtprefdns3.Enabled = False
        txtprefdns3.Text = ""
        txtprefdns4.Enabled = False
        txtprefdns4.Text = ""

        txtaltdns1.Enabled = False
        txtaltdns1.Text = ""
        txtaltdns2.Enabled = False
        txtaltdns2.Text = ""
        txtaltdns3.Enabled = False
        txtaltdns3.Text = ""
        txtaltdns4.Enabled = False
        txtaltdns4.Text = ""

        lblprefdnsserver.Enabled = False
        lblaltdnsserver.Enabled = False
        If optusefollodnsserveradd.Checked = True Then
            optusefollodnsserveradd.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Re-enables both DNS groups without restoring earlier values, since the automatic handler
    ''' emptied them.
    ''' </summary>
    Private Sub optusefollodnsserveradd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optusefollodnsserveradd.Click
        txtprefdns1.Enabled = True
        txtprefdns2.Enabled = True
        txtprefdns3.Enabled = True
        txtprefdns4.Enabled = True

        txtaltdns1.Enabled = True
        txtaltdns2.Enabled = True
        txtaltdns3.Enabled = True
        txtaltdns4.Enabled = True

        lblprefdnsserver.Enabled = True
        lblaltdnsserver.Enabled = True
        If optdnsserveraddauto.Checked = True Then
            optdnsserveraddauto.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Automatic addressing forces automatic DNS: the DNS-auto option is re-enabled (manual
    ''' addressing disables it) and checked, and the manual DNS option is cleared before every box
    ''' is emptied and disabled.
    ''' </summary>
    Private Sub optipaddautomatically_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optipaddautomatically.Click
        optusefolloipadd.Checked = False
        optdnsserveraddauto.Enabled = True
        If optdnsserveraddauto.Checked = False Then
            optdnsserveraddauto.Checked = True
        End If
        optusefollodnsserveradd.Checked = False
        enabledisipaddctls()
    End Sub

    ''' <summary>
    ''' Disables and empties every octet box in all five groups and dims their labels. Each cleared
    ''' box raises TextChanged with empty text, which the range handlers ignore and the
    ''' fourth-address handler passes over because its own text is empty.
    ''' </summary>
    Private Sub enabledisipaddctls()
        txtstartipadd1.Enabled = False
        txtstartipadd1.Text = ""
        txtstartipadd2.Enabled = False
        txtstartipadd2.Text = ""
        txtstartipadd3.Enabled = False
        txtstartipadd3.Text = ""
        txtstartipadd4.Enabled = False
        txtstartipadd4.Text = ""


        txtsubnetmask1.Enabled = False
        txtsubnetmask1.Text = ""
        txtsubnetmask2.Enabled = False
        txtsubnetmask2.Text = ""
        txtsubnetmask3.Enabled = False
        txtsubnetmask3.Text = ""
        txtsubnetmask4.Enabled = False
        txtsubnetmask4.Text = ""

        txtdefgate1.Enabled = False
        txtdefgate1.Text = ""
        txtdefgate2.Enabled = False
        txtdefgate2.Text = ""
        txtdefgate3.Enabled = False
        txtdefgate3.Text = ""
        txtdefgate4.Enabled = False
        txtdefgate4.Text = ""


        lblstartipaddress.Enabled = False
        lblsubnetmask.Enabled = False
        lbldefgateway.Enabled = False

        txtprefdns1.Enabled = False
        txtprefdns1.Text = ""
        txtprefdns2.Enabled = False
        txtprefdns2.Text = ""
        txtprefdns3.Enabled = False
        txtprefdns3.Text = ""
        txtprefdns4.Enabled = False
        txtprefdns4.Text = ""

        txtaltdns1.Enabled = False
        txtaltdns1.Text = ""
        txtaltdns2.Enabled = False
        txtaltdns2.Text = ""
        txtaltdns3.Enabled = False
        txtaltdns3.Text = ""
        txtaltdns4.Enabled = False
        txtaltdns4.Text = ""

        lblprefdnsserver.Enabled = False
        lblaltdnsserver.Enabled = False
    End Sub

    ''' <summary>
    ''' Manual addressing forces manual DNS: the automatic options are unchecked, the DNS-auto
    ''' option is disabled so it cannot be chosen, and every box and label is enabled. Unlike
    ''' endisctlsfor_usefollowingipadd, this also enables the DNS boxes.
    ''' </summary>
    Private Sub optusefolloipadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optusefolloipadd.Click
        optipaddautomatically.Checked = False
        optdnsserveraddauto.Checked = False
        optdnsserveraddauto.Enabled = False
        If optusefollodnsserveradd.Checked = False Then
            optusefollodnsserveradd.Checked = True
        End If
        txtstartipadd1.Enabled = True

        txtstartipadd2.Enabled = True

        txtstartipadd3.Enabled = True

        txtstartipadd4.Enabled = True

        txtsubnetmask1.Enabled = True

        txtsubnetmask2.Enabled = True

        txtsubnetmask3.Enabled = True

        txtsubnetmask4.Enabled = True

        txtdefgate1.Enabled = True

        txtdefgate2.Enabled = True

        txtdefgate3.Enabled = True

        txtdefgate4.Enabled = True

        lblstartipaddress.Enabled = True
        lblsubnetmask.Enabled = True
        lbldefgateway.Enabled = True

        txtprefdns1.Enabled = True
        txtprefdns2.Enabled = True
        txtprefdns3.Enabled = True
        txtprefdns4.Enabled = True

        txtaltdns1.Enabled = True
        txtaltdns2.Enabled = True
        txtaltdns3.Enabled = True
        txtaltdns4.Enabled = True

        lblprefdnsserver.Enabled = True
        lblaltdnsserver.Enabled = True
    End Sub

    ''' <summary>
    ''' The fourth address octet has no range check or auto-advance. Once it holds text, the first
    ''' three octets must be filled; otherwise a message is shown and focus stays here. It runs on
    ''' every keystroke, so typing '10' applies the mask twice, and because the mask depends only on
    ''' the first octet both results are the same.
    ''' </summary>
    Private Sub txtstartipadd4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtstartipadd4.TextChanged
        If (txtstartipadd1.Text = "" Or txtstartipadd2.Text = "" _
        Or txtstartipadd3.Text = "") And Not txtstartipadd4.Text = "" Then
            MsgBox("invalid ip address,please check")
            txtstartipadd4.Focus()
        Else
            If Not txtstartipadd4.Text = "" Then
                Dim ipa_arr() As String
                Dim ipa_sec As String
                ' Same inference as in txtsubnetmask1_GotFocus, so a mask is suggested as soon as
                ' the address is complete and again when focus reaches the mask boxes.
                ipa_arr = Split(txtstartipadd1.Text, ".")
                ipa_sec = ipa_arr(0)
                If (ipa_sec >= 0 And ipa_sec <= 127) Then
                    txtsubnetmask1.Text = 255
                    txtsubnetmask2.Text = 0
                    txtsubnetmask3.Text = 0
                    txtsubnetmask4.Text = 0
                ElseIf (ipa_sec >= 128 And ipa_sec <= 191) Then
                    txtsubnetmask1.Text = 255
                    txtsubnetmask2.Text = 255
                    txtsubnetmask3.Text = 0
                    txtsubnetmask4.Text = 0
                ElseIf (ipa_sec >= 192 And ipa_sec <= 223) Then
                    txtsubnetmask1.Text = 255
                    txtsubnetmask2.Text = 255
                    txtsubnetmask3.Text = 255
                    txtsubnetmask4.Text = 0
                End If
            End If
        End If


    End Sub
End Class
