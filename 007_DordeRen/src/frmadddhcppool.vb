' Collects the settings of a DHCP pool on a form made of four-box dotted address groups (server
' network, subnet mask, start address, end address, DNS server and default router), plus a pool
' name, domain name and lease days. Keystroke handlers limit each box to digits and move between
' boxes with the arrow keys. They also advance focus once three digits form a value from 0 to 255,
' so one typed address flows straight into the next group. The mode string passed to the
' constructor decides in Load whether the boxes are prefilled from dhcp_info_tbl through the disp
' helpers. update_dhcptable joins the boxes back into dotted strings and issues each pool command
' through the shared query_rec, prompt and multicmdlevelcheck2; after each command,
' checkforuserans marks matching stored answers and records lab success once every answer for the
' device is matched.
Imports System.Text.RegularExpressions
Imports System.Data.OleDb

Public Class frmadddhcppool
    ''' <summary>
    ''' Mode string given to the constructor; Load treats "a" as a blank add and "e" as loading the
    ''' stored pool for editing.
    ''' </summary>
    Dim strtmptext As String
    ''' <summary>
    ''' Stores the mode after the designer controls exist, so the Load handler, which runs later,
    ''' can read it.
    ''' </summary>
    Public Sub New(ByVal strtemptext As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.strtmptext = strtemptext
    End Sub
    ''' <summary>
    ''' Returns True only when the whole text is one or more ASCII letters or digits. The anchors
    ''' and the + make an empty string return False; e.g. "pool1" passes and "pool 1" fails.
    ''' </summary>
    Private Function IsAlphaNum(ByVal strInputText As String) As Boolean
        Dim objAlphaPattern As Regex
        objAlphaPattern = New Regex("^[a-zA-Z0-9]+$")

        If objAlphaPattern.IsMatch(strInputText) Then
            IsAlphaNum = True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same anchored pattern test limited to ASCII letters, so "abc" returns True while "abc1" or
    ''' an empty string returns False.
    ''' </summary>
    Private Function IsAlphabet(ByVal strinputtext As String) As Boolean
        Dim objAlphaPattern As Regex
        objAlphaPattern = New Regex("^[a-zA-Z]+$")

        If objAlphaPattern.IsMatch(strinputtext) Then
            IsAlphabet = True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Digit-only test used by the subnet mask auto-fill: "192" returns True, while "" or "19a"
    ''' returns False, which keeps CDbl away from text it cannot convert.
    ''' </summary>
    Private Function Isnumeric(ByVal strinputtext As String) As Boolean

        Dim objAlphaPattern As Regex
        objAlphaPattern = New Regex("^[0-9]+$")

        If objAlphaPattern.IsMatch(strinputtext) Then
            Isnumeric = True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Close still raises FormClosing with a user close reason, so blnbutendis is reset the same
    ''' way as by the window's close box.
    ''' </summary>
    Private Sub butcancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Right arrow jumps to the next octet box; the first box of each group handles only Right,
    ''' since nothing precedes it inside the group.
    ''' </summary>
    Private Sub txtnet1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtnet1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtnet2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Discards any typed character that is neither a digit nor a control key, so Backspace still
    ''' works while letters, dots and spaces never reach the box. The same filter is repeated for
    ''' every octet box below.
    ''' </summary>
    Private Sub txtnet1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtnet1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Validates an octet once it reaches three characters: "192" gives Val 192, inside 0-255, so
    ''' focus moves to the second box; "300" shows the message, clears the box and keeps focus here.
    ''' Clearing raises TextChanged again, but with length 0 the check is skipped. One- or two-digit
    ''' values are never checked here.
    ''' </summary>
    Private Sub txtnet1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtnet1.TextChanged
        If Len(txtnet1.Text) >= 3 Then
            If Val(txtnet1.Text) >= 0 And Val(txtnet1.Text) <= 255 Then
                txtnet2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtnet1.Text = ""
                txtnet1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Middle boxes move both ways: Right to the third box, Left back to the first.
    ''' </summary>
    Private Sub txtnet2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtnet2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtnet3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtnet1.Focus()
        End If
    End Sub
    Private Sub txtnet2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtnet2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same three-character check as the first box; a valid value hands focus to the third box.
    ''' </summary>
    Private Sub txtnet2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtnet2.TextChanged
        If Len(txtnet2.Text) >= 3 Then
            If Val(txtnet2.Text) >= 0 And Val(txtnet2.Text) <= 255 Then
                txtnet3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtnet2.Text = ""
                txtnet2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right goes on to the fourth server box, Left back to the second.
    ''' </summary>
    Private Sub txtnet3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtnet3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtnet4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtnet2.Focus()
        End If
    End Sub
    Private Sub txtnet3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtnet3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid third octet sends focus on to the fourth box.
    ''' </summary>
    Private Sub txtnet3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtnet3.TextChanged
        If Len(txtnet3.Text) >= 3 Then
            If Val(txtnet3.Text) >= 0 And Val(txtnet3.Text) <= 255 Then
                txtnet4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtnet3.Text = ""
                txtnet3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last server box links across groups: Right moves into the first subnet mask box, and
    ''' Left returns to the third octet.
    ''' </summary>
    Private Sub txtnet4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtnet4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtnet3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            txtsubmask1.Focus()
        End If
    End Sub
    Private Sub txtnet4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtnet4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid fourth octet moves focus into txtsubmask1, which raises its GotFocus handler and so
    ''' starts the mask auto-fill.
    ''' </summary>
    Private Sub txtnet4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtnet4.TextChanged
        If Len(txtnet4.Text) >= 3 Then
            If Val(txtnet4.Text) >= 0 And Val(txtnet4.Text) <= 255 Then
                txtsubmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtnet4.Text = ""
                txtnet4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs whenever the first mask box receives focus, whether by typing, arrow key or the chain
    ''' above. It first insists that all four server octets are filled, sending focus back to the
    ''' first empty one with a message. It then fills the mask from the first octet by classful
    ''' ranges.
    ''' </summary>
    Private Sub txtsubmask1_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtsubmask1.GotFocus
        Dim strarr() As String
        ' Boxes are checked in order 1 to 4, and only the first empty one is reported because each
        ' branch exits.
        If txtnet1.Text = "" Then
            txtnet1.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        ElseIf txtnet2.Text = "" Then
            txtnet2.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        ElseIf txtnet3.Text = "" Then
            txtnet3.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        ElseIf txtnet4.Text = "" Then
            txtnet4.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If

        If Isnumeric(txtnet1.Text) Then
            ' Pasted text can bypass the key filter, so only an all-digit entry is converted, and
            ' the split yields one element holding the whole text.
            strarr = Split(txtnet1.Text, ".", , CompareMethod.Binary)
            If CDbl(strarr(0)) >= 0 And CDbl(strarr(0)) <= 127 Then
                txtsubmask1.Text = "255"
                txtsubmask2.Text = "0"
                txtsubmask3.Text = "0"
                txtsubmask4.Text = "0"
            ElseIf CDbl(strarr(0)) >= 128 And CDbl(strarr(0)) <= 191 Then
                txtsubmask1.Text = "255"
                txtsubmask2.Text = "255"
                txtsubmask3.Text = "0"
                txtsubmask4.Text = "0"
            ElseIf CDbl(strarr(0)) >= 192 And CDbl(strarr(0)) <= 223 Then
                txtsubmask1.Text = "255"
                txtsubmask2.Text = "255"
                txtsubmask3.Text = "255"
                txtsubmask4.Text = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mask boxes use the same arrow navigation; the first mask box handles only Right, so Left
    ''' does not return to the server group.
    ''' </summary>
    Private Sub txtsubmask1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtsubmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Digit filter for the mask boxes, identical to the server boxes.
    ''' </summary>
    Private Sub txtsubmask1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtsubmask1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Three-digit check for the first mask octet: "255" is accepted and moves focus to the second
    ''' box, which is also what happens when the auto-fill writes "255".
    ''' </summary>
    Private Sub txtsubmask1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtsubmask1.TextChanged
        If Len(txtsubmask1.Text) >= 3 Then
            If Val(txtsubmask1.Text) >= 0 And Val(txtsubmask1.Text) <= 255 Then
                txtsubmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask1.Text = ""
                txtsubmask1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the third mask box, Left back to the first.
    ''' </summary>
    Private Sub txtsubmask2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtsubmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubmask1.Focus()
        End If
    End Sub
    Private Sub txtsubmask2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtsubmask2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid second mask octet moves focus to the third box; "256" is rejected and cleared.
    ''' </summary>
    Private Sub txtsubmask2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtsubmask2.TextChanged
        If Len(txtsubmask2.Text) >= 3 Then
            If Val(txtsubmask2.Text) >= 0 And Val(txtsubmask2.Text) <= 255 Then
                txtsubmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask2.Text = ""
                txtsubmask2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the fourth mask box, Left back to the second.
    ''' </summary>
    Private Sub txtsubmask3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtsubmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubmask2.Focus()
        End If
    End Sub
    Private Sub txtsubmask3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtsubmask3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid third mask octet moves focus to the fourth box.
    ''' </summary>
    Private Sub txtsubmask3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtsubmask3.TextChanged
        If Len(txtsubmask3.Text) >= 3 Then
            If Val(txtsubmask3.Text) >= 0 And Val(txtsubmask3.Text) <= 255 Then
                txtsubmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask3.Text = ""
                txtsubmask3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last mask box handles only Left; forward movement out of it comes only from its
    ''' TextChanged.
    ''' </summary>
    Private Sub txtsubmask4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtsubmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtsubmask3.Focus()
        End If
    End Sub
    Private Sub txtsubmask4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtsubmask4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid three-digit fourth mask octet carries focus into the start address group, so a value
    ''' like "0" never advances automatically.
    ''' </summary>
    Private Sub txtsubmask4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtsubmask4.TextChanged
        If Len(txtsubmask4.Text) >= 3 Then
            If Val(txtsubmask4.Text) >= 0 And Val(txtsubmask4.Text) <= 255 Then
                txtstartip1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubmask4.Text = ""
                txtsubmask4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The start address group repeats the pattern, and its first box handles only Right.
    ''' </summary>
    Private Sub txtstartip1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtstartip1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtstartip2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Digit filter for the start address boxes.
    ''' </summary>
    Private Sub txtstartip1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtstartip1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Validated like the server octets; a valid value advances to the second start box.
    ''' </summary>
    Private Sub txtstartip1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtstartip1.TextChanged
        If Len(txtstartip1.Text) >= 3 Then
            If Val(txtstartip1.Text) >= 0 And Val(txtstartip1.Text) <= 255 Then
                txtstartip2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtstartip1.Text = ""
                txtstartip1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the third start box, Left back to the first.
    ''' </summary>
    Private Sub txtstartip2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtstartip2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtstartip3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtstartip1.Focus()
        End If
    End Sub
    Private Sub txtstartip2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtstartip2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid second start octet moves focus to the third box.
    ''' </summary>
    Private Sub txtstartip2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtstartip2.TextChanged
        If Len(txtstartip2.Text) >= 3 Then
            If Val(txtstartip2.Text) >= 0 And Val(txtstartip2.Text) <= 255 Then
                txtstartip3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtstartip2.Text = ""
                txtstartip2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the fourth start box, Left back to the second.
    ''' </summary>
    Private Sub txtstartip3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtstartip3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtstartip4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtstartip2.Focus()
        End If
    End Sub
    Private Sub txtstartip3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtstartip3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid third start octet moves focus to the fourth box.
    ''' </summary>
    Private Sub txtstartip3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtstartip3.TextChanged
        If Len(txtstartip3.Text) >= 3 Then
            If Val(txtstartip3.Text) >= 0 And Val(txtstartip3.Text) <= 255 Then
                txtstartip4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtstartip3.Text = ""
                txtstartip3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last start box moves only Left on arrows; a valid three-digit value instead sends focus
    ''' into the end address group.
    ''' </summary>
    Private Sub txtstartip4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtstartip4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtstartip3.Focus()
        End If
    End Sub
    Private Sub txtstartip4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtstartip4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Crossing into the end group: "254" moves focus to txtendip1, while "999" is cleared with the
    ''' message.
    ''' </summary>
    Private Sub txtstartip4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtstartip4.TextChanged
        If Len(txtstartip4.Text) >= 3 Then
            If Val(txtstartip4.Text) >= 0 And Val(txtstartip4.Text) <= 255 Then
                txtendip1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtstartip4.Text = ""
                txtstartip4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' End address group: the first box handles only Right.
    ''' </summary>
    Private Sub txtendip1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtendip1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtendip2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Digit filter for the end address boxes.
    ''' </summary>
    Private Sub txtendip1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtendip1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid first end octet advances to the second end box.
    ''' </summary>
    Private Sub txtendip1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtendip1.TextChanged
        If Len(txtendip1.Text) >= 3 Then
            If Val(txtendip1.Text) >= 0 And Val(txtendip1.Text) <= 255 Then
                txtendip2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtendip1.Text = ""
                txtendip1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the third end box, Left back to the first.
    ''' </summary>
    Private Sub txtendip2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtendip2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtendip3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtendip1.Focus()
        End If
    End Sub
    Private Sub txtendip2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtendip2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid second end octet moves focus to the third box.
    ''' </summary>
    Private Sub txtendip2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtendip2.TextChanged
        If Len(txtendip2.Text) >= 3 Then
            If Val(txtendip2.Text) >= 0 And Val(txtendip2.Text) <= 255 Then
                txtendip3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtendip2.Text = ""
                txtendip2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the fourth end box, Left back to the second.
    ''' </summary>
    Private Sub txtendip3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtendip3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtendip4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtendip2.Focus()
        End If
    End Sub
    Private Sub txtendip3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtendip3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid third end octet moves focus to the fourth box.
    ''' </summary>
    Private Sub txtendip3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtendip3.TextChanged
        If Len(txtendip3.Text) >= 3 Then
            If Val(txtendip3.Text) >= 0 And Val(txtendip3.Text) <= 255 Then
                txtendip4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtendip3.Text = ""
                txtendip3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last end box handles only Left.
    ''' </summary>
    Private Sub txtendip4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtendip4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtendip3.Focus()
        End If
    End Sub
    Private Sub txtendip4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtendip4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid fourth end octet advances to the DNS server group.
    ''' </summary>
    Private Sub txtendip4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtendip4.TextChanged
        If Len(txtendip4.Text) >= 3 Then
            If Val(txtendip4.Text) >= 0 And Val(txtendip4.Text) <= 255 Then
                txtdnsserv1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtendip4.Text = ""
                txtendip4.Focus()
            End If
        End If
    End Sub
    '------------------------------------dns server-------------------------------------------------
    Private Sub txtdnsserv1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdnsserv1.KeyDown
        ' First DNS box: Right moves to the second box.
        If e.KeyCode = Keys.Right Then
            txtdnsserv2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Digit filter for the DNS server boxes.
    ''' </summary>
    Private Sub txtdnsserv1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdnsserv1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid first DNS octet advances to the second DNS box.
    ''' </summary>
    Private Sub txtdnsserv1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdnsserv1.TextChanged
        If Len(txtdnsserv1.Text) >= 3 Then
            If Val(txtdnsserv1.Text) >= 0 And Val(txtdnsserv1.Text) <= 255 Then
                txtdnsserv2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdnsserv1.Text = ""
                txtdnsserv1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the third DNS box, Left back to the first.
    ''' </summary>
    Private Sub txtdnsserv2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdnsserv2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdnsserv3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdnsserv1.Focus()
        End If
    End Sub
    Private Sub txtdnsserv2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdnsserv2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid second DNS octet moves focus to the third box.
    ''' </summary>
    Private Sub txtdnsserv2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdnsserv2.TextChanged
        If Len(txtdnsserv2.Text) >= 3 Then
            If Val(txtdnsserv2.Text) >= 0 And Val(txtdnsserv2.Text) <= 255 Then
                txtdnsserv3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdnsserv2.Text = ""
                txtdnsserv2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the fourth DNS box, Left back to the second.
    ''' </summary>
    Private Sub txtdnsserv3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdnsserv3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdnsserv4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdnsserv2.Focus()
        End If
    End Sub
    Private Sub txtdnsserv3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdnsserv3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid third DNS octet moves focus to the fourth box.
    ''' </summary>
    Private Sub txtdnsserv3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdnsserv3.TextChanged
        If Len(txtdnsserv3.Text) >= 3 Then
            If Val(txtdnsserv3.Text) >= 0 And Val(txtdnsserv3.Text) <= 255 Then
                txtdnsserv4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdnsserv3.Text = ""
                txtdnsserv3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last DNS box handles only Left.
    ''' </summary>
    Private Sub txtdnsserv4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdnsserv4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtdnsserv3.Focus()
        End If
    End Sub
    Private Sub txtdnsserv4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdnsserv4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid fourth DNS octet sends focus to the default router group.
    ''' </summary>
    Private Sub txtdnsserv4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdnsserv4.TextChanged
        If Len(txtdnsserv4.Text) >= 3 Then
            If Val(txtdnsserv4.Text) >= 0 And Val(txtdnsserv4.Text) <= 255 Then
                txtdef1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdnsserv4.Text = ""
                txtdnsserv4.Focus()
            End If
        End If
    End Sub
    '-------------------------------------default router--------------------------------------------
    Private Sub txtdef1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdef1.KeyDown
        ' First default router box: Right moves to the second box.
        If e.KeyCode = Keys.Right Then
            txtdef2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Digit filter for the default router boxes.
    ''' </summary>
    Private Sub txtdef1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdef1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid first router octet advances to the second router box.
    ''' </summary>
    Private Sub txtdef1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdef1.TextChanged
        If Len(txtdef1.Text) >= 3 Then
            If Val(txtdef1.Text) >= 0 And Val(txtdef1.Text) <= 255 Then
                txtdef2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdef1.Text = ""
                txtdef1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the third router box, Left back to the first.
    ''' </summary>
    Private Sub txtdef2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdef2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdef3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdef1.Focus()
        End If
    End Sub
    Private Sub txtdef2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdef2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid second router octet moves focus to the third box.
    ''' </summary>
    Private Sub txtdef2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdef2.TextChanged
        If Len(txtdef2.Text) >= 3 Then
            If Val(txtdef2.Text) >= 0 And Val(txtdef2.Text) <= 255 Then
                txtdef3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdef2.Text = ""
                txtdef2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right to the fourth router box, Left back to the second.
    ''' </summary>
    Private Sub txtdef3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdef3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdef4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdef2.Focus()
        End If
    End Sub
    Private Sub txtdef3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdef3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid third router octet moves focus to the fourth box.
    ''' </summary>
    Private Sub txtdef3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdef3.TextChanged
        If Len(txtdef3.Text) >= 3 Then
            If Val(txtdef3.Text) >= 0 And Val(txtdef3.Text) <= 255 Then
                txtdef4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdef3.Text = ""
                txtdef3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The last router box handles only Left.
    ''' </summary>
    Private Sub txtdef4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtdef4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtdef3.Focus()
        End If
    End Sub
    Private Sub txtdef4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtdef4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A valid last router octet moves focus to the domain name box, which ends the auto-advance
    ''' chain through the address groups.
    ''' </summary>
    Private Sub txtdef4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtdef4.TextChanged
        If Len(txtdef4.Text) >= 3 Then
            If Val(txtdef4.Text) >= 0 And Val(txtdef4.Text) <= 255 Then
                txtdomainname.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdef4.Text = ""
                txtdef4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared blnbutendis flag only for user closes, which include the Close calls made
    ''' by the buttons and by update_dhcptable. Closes for other reasons, such as application
    ''' shutdown, leave the flag as it was.
    ''' </summary>
    Private Sub frmadddhcppool_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub
    ''' <summary>
    ''' Mode "a" leaves every box empty for a new pool and mode "e" prefills them from the database;
    ''' any other value also leaves the boxes empty.
    ''' </summary>
    Private Sub frmadddhcppool_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If strtmptext = "a" Then
            'Add DHCP Pool ALT+B
        ElseIf strtmptext = "e" Then
            fetch_dhcptableinfo()
        End If
    End Sub
    ''' <summary>
    ''' Loads the stored pool for the current device in two queries. The first finds the row
    ''' matching deviceused in the table named by rdevtble and takes its first column as the numeric
    ''' reference. The second reads the dhcp_info_tbl row with that reference. Only the first row of
    ''' each result is used.
    ''' </summary>
    Private Sub fetch_dhcptableinfo()
        Dim cmdchk As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        cmdchk.Parameters.AddWithValue("@dev_name", deviceused)
        Dim rscheck As OleDbDataReader = cmdchk.ExecuteReader
        Dim strdev As Integer
        ' When no device row matches, strdev stays 0 and the second query looks up ref=0.
        If rscheck.HasRows Then rscheck.Read() : strdev = rscheck(0)
        rscheck.Close()
        ' The reference is an Integer, so concatenating it into the SQL text adds only digits.
        Dim strqry = "select * from " & "dhcp_info_tbl" & " where ref=" & strdev & " and next_hop_dev<>'UA'"
        Dim cmd As New OleDbCommand(strqry, con)
        rscheck = cmd.ExecuteReader
        If rscheck.HasRows Then
            rscheck.Read()
            ' A pool name of "UA" skips every field and jumps straight to closing the reader.
            If CStr(rscheck(0)) = "UA" Then
                GoTo last
            Else
                ' Columns by position: 0 pool name, 5 domain name, 6 lease days; columns 1 to 4
                ' hold the dotted server, mask, DNS and default router addresses handled below.
                txtdhcppoolname.Text = rscheck(0)
                txtdomainname.Text = rscheck(5)
                txtdays.Text = rscheck(6)
            End If

            'display server ip add
            Dim serveradd As String = rscheck(1)
            ' Server octets are written before the mask, so any mask auto-filled by focus entering
            ' txtsubmask1 is then overwritten by the stored mask.
            dispserveradd(serveradd)
            'display net mask add 
            Dim netmaskadd As String = rscheck(2)
            dispsubnetmask(netmaskadd)
            'display net dns add
            Dim dnsadd As String = rscheck(3)
            dispdnsserveadd(dnsadd)
            'display default route add
            Dim strdefadd As String = rscheck(4)
            dispdefrouteadd(strdefadd)
        End If
' The label gives the normal path and the "UA" jump one exit, so both release the reader.
last:   rscheck.Close()
    End Sub
    ''' <summary>
    ''' Splits a dotted address into the four end boxes; a value with no dot gives UBound 0 and
    ''' leaves the boxes untouched. Each assignment raises the box's TextChanged, so three-digit
    ''' octets are validated as if typed.
    ''' </summary>
    Private Sub dispdhcp_endipadd(ByVal endipadd As String)
        Dim strarr() As String
        strarr = Split(endipadd, ".", , CompareMethod.Binary)
        If UBound(strarr) > 0 Then
            txtendip1.Text = strarr(0)
            txtendip2.Text = strarr(1)
            txtendip3.Text = strarr(2)
            txtendip4.Text = strarr(3)
        End If
    End Sub
    Private Sub dispdhcp_startipadd(ByVal startipadd As String)
        Dim strarr() As String
        strarr = Split(startipadd, ".", , CompareMethod.Binary)
        If UBound(strarr) > 0 Then
            txtstartip1.Text = strarr(0)
            txtstartip2.Text = strarr(1)
            txtstartip3.Text = strarr(2)
            txtstartip4.Text = strarr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same split for the DNS server boxes.
    ''' </summary>
    Private Sub dispdnsserveadd(ByVal strdnsserv As String)
        Dim strarr() As String
        strarr = Split(strdnsserv, ".", , CompareMethod.Binary)
        If UBound(strarr) > 0 Then
            txtdnsserv1.Text = strarr(0)
            txtdnsserv2.Text = strarr(1)
            txtdnsserv3.Text = strarr(2)
            txtdnsserv4.Text = strarr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same split for the default router boxes.
    ''' </summary>
    Private Sub dispdefrouteadd(ByVal strdefroute As String)
        Dim strarr() As String
        strarr = Split(strdefroute, ".", , CompareMethod.Binary)
        If UBound(strarr) > 0 Then
            txtdef1.Text = strarr(0)
            txtdef2.Text = strarr(1)
            txtdef3.Text = strarr(2)
            txtdef4.Text = strarr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same split for the server boxes; three-digit octets written here can move focus along the
    ''' chain, as typing would.
    ''' </summary>
    Private Sub dispserveradd(ByVal servip As String)
        Dim strarr() As String
        strarr = Split(servip, ".", , CompareMethod.Binary)
        If UBound(strarr) > 0 Then
            txtnet1.Text = strarr(0)
            txtnet2.Text = strarr(1)
            txtnet3.Text = strarr(2)
            txtnet4.Text = strarr(3)
        End If
    End Sub
    ''' <summary>
    ''' Same split for the mask boxes, called after the server boxes are filled.
    ''' </summary>
    Private Sub dispsubnetmask(ByVal submaskadd As String)
        Dim strarr() As String
        strarr = Split(submaskadd, ".", , CompareMethod.Binary)
        If UBound(strarr) > 0 Then
            txtsubmask1.Text = strarr(0)
            txtsubmask2.Text = strarr(1)
            txtsubmask3.Text = strarr(2)
            txtsubmask4.Text = strarr(3)
        End If
    End Sub
    ''' <summary>
    ''' Shows a fixed notice and closes the form without reading or storing any box.
    ''' </summary>
    Private Sub butok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "CYDEVEX")
        Me.Close()
    End Sub
    ''' <summary>
    ''' Re-reads the device reference, joins each four-box group into a dotted string and replays
    ''' the pool configuration as a command sequence. Each command is placed in query_rec with the
    ''' current prompt and passed to multicmdlevelcheck2, and the value the user supplied is then
    ''' matched against stored answers.
    ''' </summary>
    Private Sub update_dhcptable()
        '
        'condition checking.
        'update server address,subnetmask, dnsserver add and defaultroute add
        '
        Dim cmdchk As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        cmdchk.Parameters.AddWithValue("@dev_name", deviceused)
        Dim rscheck As OleDbDataReader = cmdchk.ExecuteReader
        Dim strdev As Integer
        If rscheck.HasRows Then rscheck.Read() : strdev = rscheck(0)
        rscheck.Close()
        '------------------------------------------------------------------------------

        Dim servipadd As String = txtnet1.Text & "." & txtnet2.Text & "." & txtnet3.Text & "." & txtnet4.Text
        Dim subnetmaskadd As String = txtsubmask1.Text & "." & txtsubmask2.Text & "." & txtsubmask3.Text & "." & txtsubmask4.Text
        Dim strstartip As String = txtstartip1.Text & "." & txtstartip2.Text & "." & txtstartip3.Text & "." & txtstartip4.Text
        Dim strendip As String = txtendip1.Text & "." & txtendip2.Text & "." & txtendip3.Text & "." & txtendip4.Text
        Dim dnsaddress As String = txtdnsserv1.Text & "." & txtdnsserv2.Text & "." & txtdnsserv3.Text & "." & txtdnsserv4.Text
        Dim defrouteip As String = txtdef1.Text & "." & txtdef2.Text & "." & txtdef3.Text & "." & txtdef4.Text
        Dim Lease As Integer
        ' An empty days box means lease 0, which skips the lease command at the end; "7" becomes
        ' 7.
        If txtdays.Text = "" Then Lease = 0 Else Lease = CInt(txtdays.Text)
        Dim FromDNS As String
        FromDNS = txtdomainname.Text
        ' The first two commands are issued at the "(config)#" prompt; after the pool command the
        ' prompt switches to "(config-dhcp)#" for the rest.
        prompt = "(config)#"
        query_rec = "service dhcp"
        Call multicmdlevelcheck2()
        query_rec = "ip dhcp pool " & txtdhcppoolname.Text
        Call multicmdlevelcheck2()
        ' The pool name is matched against stored answers in the same way as the later values.
        Call checkforuserans(txtdhcppoolname.Text)
        prompt = "(config-dhcp)#"

        'insert
        query_rec = "network " & servipadd & " " & subnetmaskadd : Call multicmdlevelcheck2() : Call checkforuserans(servipadd & "#" & subnetmaskadd)
        query_rec = "domain-name " & FromDNS : Call multicmdlevelcheck2() : Call checkforuserans(FromDNS)
        query_rec = "dns-server " & dnsaddress : Call multicmdlevelcheck2() : Call checkforuserans(dnsaddress)
        ' After the DNS command, a response that is neither "nill" nor empty is shown and the
        ' method stops, leaving the form open and skipping the remaining commands.
        If response <> "nill" And response <> "" Then MsgBox(response) : Exit Sub
        query_rec = "default-router " & defrouteip : Call multicmdlevelcheck2() : Call checkforuserans(defrouteip)
        ' Same response check after the default router command.
        If response <> "nill" And response <> "" Then MsgBox(response) : Exit Sub
        ' On a single-line If all three statements depend on the condition, so nothing runs for
        ' lease 0. The Integer becomes text for the answer comparison, so 7 is matched as "7".
        If Lease <> 0 Then query_rec = "lease " & Lease : Call multicmdlevelcheck2() : Call checkforuserans(Lease)
        ' Closing after the commands raises FormClosing, which resets blnbutendis.
        Me.Close()

    End Sub
    ''' <summary>
    ''' Matches one user value against every stored answer row for the current lab and device.
    ''' gblnlabsuccess is cleared first and set again only by update_labanswerstable, so after the
    ''' call it shows whether this value newly recorded success.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim strqry1 = "select * from " & "LabDemoGUI_CorAnswers" & " where labind=" & gintlabind & " and devname=?"
        Dim cmd1 As New OleDbCommand(strqry1, con)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim rs1 As OleDbDataReader = cmd1.ExecuteReader
        Dim stdevname As String, strcorcmd As String, strcorans As String, strexpmsg As String
        Dim condition1, condition2 As Boolean

        ' Columns by position: 1 device name, 2 command, 3 expected answer, 5 message.
        While rs1.Read
            stdevname = rs1(1)
            strcorcmd = rs1(2)
            strcorans = rs1(3)
            strexpmsg = rs1(5)

            condition1 = (stdevname = deviceused)
            ' The comparison ignores case, so "LAB.LOCAL" matches a stored "lab.local".
            condition2 = (UCase(tmpuservalue) = UCase(strcorans))
            If condition1 = True And condition2 = True Then
                ' Flags every row for this lab and device whose stored answer equals this one, so
                ' duplicate answers are marked by one update.
                Dim cmd As New OleDbCommand("update " & "LabDemoGUI_CorAnswers" & " set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                cmd.Parameters.AddWithValue("@devname", deviceused)
                cmd.Parameters.AddWithValue("@corans", strcorans)
                cmd.ExecuteNonQuery()
                ' After each mark, the lab counts as complete only when every answer row for the
                ' device is flagged.
                If checkfor_corans() = True Then
                    Call update_labanswerstable()
                End If
            End If
        End While
        rs1.Close()
    End Sub
    ''' <summary>
    ''' Records lab success only once: it reads labsuccess for this lab and device and, unless that
    ''' is already true, sets gblnlabsuccess and writes yes. With no row, strexist stays False, so
    ''' the flag is still set and the update changes no row.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim strexist As Boolean
        Dim cmd As New OleDbCommand("select labsuccess from " & "Lab_DemoGUIAnswers" & " where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            strexist = rs(0)
        End If
        rs.Close()
        If strexist = False Then
            gblnlabsuccess = True
            'update success='yes'
            Dim cmd1 As New OleDbCommand("update " & "Lab_DemoGUIAnswers" & " set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd1.Parameters.AddWithValue("@devname", deviceused)
            cmd1.ExecuteNonQuery()
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Compares two counts over the same lab and device: all answer rows, and rows with userans =
    ''' yes. For example, 4 of 4 gives True and 3 of 4 gives False; with no rows both counts are 0,
    ''' which also returns True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim intcorans, intuserans As Integer
        Dim cmd As New OleDbCommand("select count(*) from " & "LabDemoGUI_CorAnswers" & " where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        rs.Read()
        intcorans = CInt(rs(0))
        rs.Close()
        Dim cmd1 As New OleDbCommand("SELECT count(*) FROM " & "LabDemoGUI_CorAnswers" & " where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim rs1 As OleDbDataReader = cmd1.ExecuteReader
        rs1.Read()
        intuserans = CInt(rs1(0))
        rs1.Close()
        If intcorans = intuserans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    ''' <summary>
    ''' Accepts a domain name of 1 to 40 characters made only of ASCII digits, letters and dots.
    ''' "lab.local" is True, while "my-lab.local" is False because the hyphen, code 45, is outside
    ''' the allowed ranges. An empty string never enters the loop and returns False.
    ''' </summary>
    Private Function condfor_domainname(ByVal strdomainname As String) As Boolean
        condfor_domainname = True     'dns name will not contain traiing and leading spaces.
        Dim intlen As Integer = Len(strdomainname)
        Dim intasc As Integer
        Dim strsubtext As String = strdomainname
        Dim retval As Boolean
        For cnt = 1 To Len(strdomainname)
            ' Each pass tests the first character of strsubtext, then the Right call below drops
            ' it, so the loop walks the name from left to right.
            intasc = Asc(Microsoft.VisualBasic.Left(strsubtext, 1))
            If (intasc >= 48 And intasc <= 57) Or (intasc >= 65 And intasc <= 90) Or (intasc >= 97 And intasc <= 122) Or intasc = 46 Then
                retval = True
            Else
                retval = False
                ' Leaving on the first bad character keeps retval False, whatever came before it.
                Exit For
            End If
            strsubtext = Microsoft.VisualBasic.Right(strsubtext, Len(strsubtext) - 1)
        Next
        condfor_domainname = False
        ' Length is checked after the scan, so a 41-character name made of allowed characters
        ' still returns False.
        If intlen <= 40 And retval = True Then condfor_domainname = True
    End Function
    ''' <summary>
    ''' Same scan as condfor_domainname but without the dot, code 46, so pool names are letters and
    ''' digits only, 1 to 40 long. "pool1" is True and "pool.1" is False.
    ''' </summary>
    Private Function condfor_poolname(ByVal strpoolname As String) As Boolean
        condfor_poolname = True     'dns name will not contain traiing and leading spaces.
        Dim intlen As Integer = Len(strpoolname)
        Dim intasc As Integer
        Dim strsubtext As String = strpoolname
        Dim retval As Boolean
        For cnt = 1 To Len(strpoolname)
            intasc = Asc(Microsoft.VisualBasic.Left(strsubtext, 1))
            If (intasc >= 48 And intasc <= 57) Or (intasc >= 65 And intasc <= 90) Or (intasc >= 97 And intasc <= 122) Then
                retval = True
            Else
                retval = False
                Exit For
            End If
            strsubtext = Microsoft.VisualBasic.Right(strsubtext, Len(strsubtext) - 1)
        Next
        condfor_poolname = False
        If intlen <= 40 And retval = True Then condfor_poolname = True
    End Function
    '
    'txtleasetime
    '
    Private Function condtocheck_numeric_leasetime(ByVal cmdval As String) As Boolean
        ' Lease days must be all digits and from 1 to 31: "7" is True, while "0" and "45" are
        ' False. Empty or non-digit text never assigns the result, so the function returns the
        ' Boolean default, False.
        Dim blnret As Boolean = False
        If cmdval <> "" Then
            If condtocheck_numeric(cmdval) Then
                blnret = False
                If CDbl(cmdval) >= 1 And CDbl(cmdval) <= 31 Then blnret = True
                condtocheck_numeric_leasetime = blnret
            End If
        End If
    End Function
    ''' <summary>
    ''' Walks the text one character at a time, accepting only codes 48 to 57: "12" is True and "1a"
    ''' is False. An empty string skips the loop and returns False, as does any text with a sign,
    ''' space or decimal point.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        '
        'variables
        '
        Dim blnret As Boolean = False
        Dim intasc As Integer
        Dim strorg As String = cmdval
        For intlen = 1 To Len(cmdval) Step 1
            intasc = Asc(Microsoft.VisualBasic.Left(strorg, 1))
            If intasc >= 48 And intasc <= 57 Then
                blnret = True
            Else
                blnret = False
                Exit For
            End If
            ' Dropping the character just checked means Left always sees the next one on the
            ' following pass.
            strorg = Microsoft.VisualBasic.Right(strorg, Len(strorg) - 1)
        Next
        condtocheck_numeric = blnret
    End Function
End Class
