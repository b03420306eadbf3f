' Collects a network address as four octet boxes, plus a wildcard mask and an OSPF area that
' appear only when the protocol passed in is "OSPF". Each octet box filters keys to digits and
' lets the arrow keys step between neighbouring boxes. Once three characters are typed, it checks
' the value before moving focus on. OK only shows a notice and closes, and Cancel closes. A
' separate set of private routines compares a typed command with the stored correct answers for
' the current lab and device, marks matches in LabDemoGUI_CorAnswers and, once every answer for
' that device is marked, sets labsuccess in Lab_DemoGUIAnswers and raises the shared success flag.
Imports system.data.oledb
Public Class frmaddnetwork

    ''' <summary>
    ''' Protocol name given to the constructor; the Load handler reads it to decide which fields
    ''' appear.
    ''' </summary>
    Dim strprotsel As String
    Dim intversno As Integer
    ''' <summary>
    ''' Both arguments are stored before the form loads, so the Load handler can rely on strprotsel
    ''' already being set.
    ''' </summary>
    Public Sub New(ByVal strprot As String, intversionnum As Integer)
        InitializeComponent()
        strprotsel = strprot
        intversno = intversionnum
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK saves nothing from the boxes; it shows a notice and closes, which runs the FormClosing
    ''' handler below.
    ''' </summary>
    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", , "CYDEVEX")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Scans every answer row for the current lab index and device. For each row whose device name
    ''' (column 1) equals deviceused and whose correct answer (column 3) equals the typed command,
    ''' it sets userans to true. After each such mark it asks checkfor_corans whether all rows are
    ''' now marked and, if so, records lab success. The shared success flag is reset to False first,
    ''' so it ends True only if update_labanswerstable sets it during this call.
    ''' </summary>
    Private Sub checkfor_userans(ByVal strcmdtyped As String)
        Dim strdename As String
        Dim strcorans As String

        gblnlabsuccess = False

        ' The lab index is joined into the SQL text, while the device name goes through an OleDb
        ' positional parameter; OleDb binds "?" by order, so the parameter name is only a label.
        ' Appending "" turns a Nothing device name into an empty string.
        Dim drchkusans As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        drchkusans.Parameters.AddWithValue("@devname", deviceused & "")
        Dim reader As OleDbDataReader = drchkusans.ExecuteReader
        While (reader.Read() = True)
            strdename = reader.Item(1)
            strcorans = reader.Item(3)

            If strdename = deviceused AndAlso strcmdtyped = strcorans Then
                ' The update is keyed on device and answer text, so rows that share the same
                ' answer text are all marked at once.
                Dim drupduserans As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                drupduserans.Parameters.AddWithValue("@devname", deviceused & "")
                drupduserans.Parameters.AddWithValue("@corans", strcorans & "")
                drupduserans.ExecuteNonQuery()

                'check if all the commands stored in the answers table is executed before uploading success in the table

                If checkfor_corans() = True Then
                    update_labanswerstable()
                End If
            End If
        End While
        reader.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the number of answer rows for this lab and device equals the number of
    ''' those rows with userans set. Example: three rows with two marked gives 3 against 2 and
    ''' False; marking the third gives 3 against 3 and True. With no rows at all, 0 equals 0 and the
    ''' result is True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim intallcorans As Integer
        Dim intcorusans As Integer
        Dim drchkcorans As OleDbCommand = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        drchkcorans.Parameters.AddWithValue("@devname", deviceused & "")
        Dim reader As OleDbDataReader = drchkcorans.ExecuteReader
        reader.Read()
        ' count(*) always yields exactly one row, so a single Read is enough here.
        intallcorans = reader.Item(0)
        reader.Close()

        Dim drchkusans As OleDbCommand = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        drchkusans.Parameters.AddWithValue("@devname", deviceused & "")
        Dim reader1 As OleDbDataReader = drchkusans.ExecuteReader
        reader1.Read()
        intcorusans = reader1.Item(0)
        reader1.Close()

        If intallcorans = intcorusans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    ''' <summary>
    ''' Raises the success flag and writes labsuccess only when it is not already set, so a lab
    ''' already marked successful is not flagged again.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim drchklabsucess As OleDbCommand = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        drchklabsucess.Parameters.AddWithValue("@devname", deviceused & "")
        Dim reader As OleDbDataReader = drchklabsucess.ExecuteReader
        Dim blnselanswersuccess As Boolean
        ' With no row for this lab and device, the local flag keeps its default of False, so the
        ' success flag is still raised and the update runs but matches no rows.
        If reader.HasRows Then
            reader.Read()
            blnselanswersuccess = reader.Item(0)
        End If
        reader.Close()

        If blnselanswersuccess = False Then
            gblnlabsuccess = True
            Dim drupdanswertable As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            drupdanswertable.Parameters.AddWithValue("@devname", deviceused & "")
            drupdanswertable.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared gblnaddnetclose flag only when the close reason is UserClosing; other
    ''' close reasons leave it unchanged.
    ''' </summary>
    Private Sub frmaddnetwork_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            gblnaddnetclose = False
        End If
    End Sub

    ''' <summary>
    ''' All OSPF-only controls are hidden first and shown again only when the protocol string equals
    ''' "OSPF", so any other protocol leaves them hidden.
    ''' </summary>
    Private Sub frmaddnetwork_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtipadd1.Focus()
        lblospfarea.Visible = False
        lblwildcardmask.Visible = False
        txtospfarea.Visible = False
        grpwildcardmask.Visible = False
        If strprotsel = "OSPF" Then
            lblospfarea.Visible = True
            lblwildcardmask.Visible = True
            txtospfarea.Visible = True
            grpwildcardmask.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Right arrow moves to the next octet; the first box has no Left handling because nothing
    ''' precedes it.
    ''' </summary>
    Private Sub txtipadd1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rejects every character that is neither a digit nor a control character, so Backspace still
    ''' works while letters, dots and spaces are dropped. The same filter is repeated on each of the
    ''' eight boxes.
    ''' </summary>
    Private Sub txtipadd1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd1.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks only once the box holds three or more characters, so shorter entries such as "25"
    ''' stay in place until the user moves on. Example: "192" gives Val 192, within 0 to 255, so
    ''' focus jumps to the second octet; "300" gives 300, so a message is shown and the box is
    ''' cleared. Each later box runs the same pattern and jumps to the next one in order.
    ''' </summary>
    Private Sub txtipadd1_TextChanged(sender As Object, e As EventArgs) Handles txtipadd1.TextChanged
        If Len(txtipadd1.Text) >= 3 Then
            If Val(txtipadd1.Text) >= 0 And Val(txtipadd1.Text) <= 255 Then
                txtipadd2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                ' Clearing the text raises TextChanged again, but the empty text has length 0, so
                ' the check does not repeat.
                txtipadd1.Text = ""
                txtipadd1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Middle octets step both ways: Right goes to the next box and Left to the previous one.
    ''' </summary>
    Private Sub txtipadd2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd3.Focus()
        End If
        If e.KeyCode = Keys.Left Then
            txtipadd1.Focus()
        End If
    End Sub

    Private Sub txtipadd2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd2.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd2_TextChanged(sender As Object, e As EventArgs) Handles txtipadd2.TextChanged
        If Len(txtipadd2.Text) >= 3 Then
            If Val(txtipadd2.Text) >= 0 And Val(txtipadd2.Text) <= 255 Then
                txtipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd2.Text = ""
                txtipadd2.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd3_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd4.Focus()
        End If
        If e.KeyCode = Keys.Left Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd3.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd3_TextChanged(sender As Object, e As EventArgs) Handles txtipadd3.TextChanged
        If Len(txtipadd3.Text) >= 3 Then
            If Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255 Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd4_KeyDown(sender As Object, e As KeyEventArgs) Handles txtipadd4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtipadd3.Focus()
        End If
    End Sub

    Private Sub txtipadd4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtipadd4.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid fourth octet moves focus on to the first wildcard mask box rather than staying
    ''' within the address group.
    ''' </summary>
    Private Sub txtipadd4_TextChanged(sender As Object, e As EventArgs) Handles txtipadd4.TextChanged
        If Len(txtipadd4.Text) >= 3 Then
            If Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255 Then
                txtwmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The wildcard mask boxes repeat the address boxes' navigation, key filtering and range
    ''' checks.
    ''' </summary>
    Private Sub txtwmask1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtwmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtwmask2.Focus()
        End If
    End Sub

    Private Sub txtwmask1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtwmask1.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtwmask1_TextChanged(sender As Object, e As EventArgs) Handles txtwmask1.TextChanged
        If Len(txtwmask1.Text) >= 3 Then
            If Val(txtwmask1.Text) >= 0 And Val(txtwmask1.Text) <= 255 Then
                txtwmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtwmask1.Text = ""
                txtwmask1.Focus()
            End If
        End If
    End Sub

    Private Sub txtwmask2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtwmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtwmask3.Focus()
        End If
        If e.KeyCode = Keys.Left Then
            txtwmask1.Focus()
        End If
    End Sub

    Private Sub txtwmask2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtwmask2.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtwmask2_TextChanged(sender As Object, e As EventArgs) Handles txtwmask2.TextChanged
        If Len(txtwmask2.Text) >= 3 Then
            If Val(txtwmask2.Text) >= 0 And Val(txtwmask2.Text) <= 255 Then
                txtwmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtwmask2.Text = ""
                txtwmask2.Focus()
            End If
        End If
    End Sub

    Private Sub txtwmask3_KeyDown(sender As Object, e As KeyEventArgs) Handles txtwmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtwmask4.Focus()
        End If
        If e.KeyCode = Keys.Left Then
            txtwmask2.Focus()
        End If
    End Sub

    Private Sub txtwmask3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtwmask3.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtwmask3_TextChanged(sender As Object, e As EventArgs) Handles txtwmask3.TextChanged
        If Len(txtwmask3.Text) >= 3 Then
            If Val(txtwmask3.Text) >= 0 And Val(txtwmask3.Text) <= 255 Then
                txtwmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtwmask3.Text = ""
                txtwmask3.Focus()
            End If
        End If
    End Sub

    Private Sub txtwmask4_KeyDown(sender As Object, e As KeyEventArgs) Handles txtwmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtwmask3.Focus()
        End If
    End Sub

    Private Sub txtwmask4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtwmask4.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid last mask octet sends focus to the OSPF area box, ending the chain of automatic
    ''' jumps.
    ''' </summary>
    Private Sub txtwmask4_TextChanged(sender As Object, e As EventArgs) Handles txtwmask4.TextChanged
        If Len(txtwmask4.Text) >= 3 Then
            If Val(txtwmask4.Text) >= 0 And Val(txtwmask4.Text) <= 255 Then
                txtospfarea.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtwmask4.Text = ""
                txtwmask4.Focus()
            End If
        End If
    End Sub


End Class
