' A Windows Forms dialog that fills an interface list for the current device and, on OK, grades
' one command against a lab answer table. The OK path runs checkfor_userans, then checkfor_corans,
' then update_labanswerstable. All three share the global lab index, the device name and the open
' connection con. The load path runs fetch_interface, which needs functoret_devindex to resolve
' the device row first. The remaining functions and the KeyPress handlers limit what the input
' fields accept.
Imports System.Data.OleDb

Public Class frmipv6ripconfiguration

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click

        Me.Close()
    End Sub

    Private Sub frmipv6ripconfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close with reason UserClosing clears the shared blnisfrunning flag; a close for
        ' any other reason leaves it set.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click

        ' prompt and query_rec must be set before multicmdlevelcheck2 runs, because they are
        ' shared globals rather than arguments. The message box and Close after this block run
        ' whether or not the box is checked.
        If (chkipv6unicastrouting.Checked) Then

            prompt = "(config)#"

            query_rec = "ipv6 unicast-routing"

            Call multicmdlevelcheck2()

            Dim cmdval As String

            cmdval = "ipv6 unicast-routing"
            Call checkfor_userans(cmdval)
        End If


        MsgBox("This feature is not available in demo version", , "IPV6 OSPF Configuration")

        Me.Close()
    End Sub


    ''' <summary>
    ''' Resets gblnlabsuccess so it reports only success reached by this call. The comparison
    ''' ignores case, so "IPV6 Unicast-Routing" matches a stored "ipv6 unicast-routing". Every
    ''' matching row is flagged userans = true, and completion is checked after each flag.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)

        gblnlabsuccess = False

        Dim tmpdev As String
        Dim tmpcorans As String
        Dim tmpquestion As String
        Dim tmpans1 As String

        Dim objcmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and " & "devname=?", con)
        objcmd.Parameters.AddWithValue("?", deviceused)
        Dim objreader As OleDbDataReader
        objreader = objcmd.ExecuteReader
        ' ExecuteReader runs before Try, so if it throws, the Finally block is never reached; once
        ' inside, the reader is closed even when an update fails.
        Try

        While objreader.Read

            tmpdev = objreader.Item(1)
            tmpquestion = objreader.Item(2)
            tmpcorans = objreader.Item(3)
            tmpans1 = objreader.Item(5)

            If tmpdev = deviceused Then

                If UCase(tmpuservalue) = UCase(tmpcorans) Then

                    Dim objcmd1 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and " & "devname=?" & " and corans=?", con)
                    objcmd1.Parameters.AddWithValue("?", deviceused)
                    objcmd1.Parameters.AddWithValue("?", tmpcorans)
                    Dim objreader1 As Integer = objcmd1.ExecuteNonQuery

                    If checkfor_corans() = True Then
                        Call update_labanswerstable()
                    End If
                End If
            End If
        End While
        Finally
            objreader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Completion means every answer row for this lab and device has userans set. For example, 3
    ''' rows with 3 flagged gives True, and 3 rows with 2 flagged gives False. If there are no rows,
    ''' both counts are 0 and the result is True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean

        Dim intnoofanswers As Integer

        Dim objcmd As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and " & "devname=?", con)
        objcmd.Parameters.AddWithValue("?", deviceused)
        Dim objreader As OleDbDataReader
        objreader = objcmd.ExecuteReader

        objreader.Read()

        intnoofanswers = objreader.Item(0)

        objreader.Close()

        Dim intnooftrueanswers As Integer

        Dim objcmd1 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        objcmd1.Parameters.AddWithValue("?", deviceused)
        Dim objreader1 As OleDbDataReader
        objreader1 = objcmd1.ExecuteReader

        objreader1.Read()
        intnooftrueanswers = objreader1.Item(0)
        objreader1.Close()

        If intnoofanswers = intnooftrueanswers Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    ''' <summary>
    ''' When no row exists, blnlabsuccess keeps its default False. The update then still runs and
    ''' gblnlabsuccess is still set. When labsuccess is already true, nothing changes, so
    ''' gblnlabsuccess is raised only on the first transition.
    ''' </summary>
    Private Sub update_labanswerstable()

        Dim oblcmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        oblcmd.Parameters.AddWithValue("?", deviceused)
        Dim objreader As OleDbDataReader
        Dim blnlabsuccess As Boolean
        objreader = oblcmd.ExecuteReader()

        If objreader.HasRows = True Then
            objreader.Read()
            blnlabsuccess = objreader.Item(0)

        End If
        objreader.Close()

        If blnlabsuccess = False Then
            gblnlabsuccess = True
            Dim objcmd As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            objcmd.Parameters.AddWithValue("?", deviceused)
            Dim objreader1 As Integer = objcmd.ExecuteNonQuery()

        End If
    End Sub

    Private Function condtochecktimervalue(ByVal cmdval As String) As Boolean

        condtochecktimervalue = False
        ' The string is converted to a number for this comparison: "3599" gives True and "3600"
        ' gives False. Text that is not numeric makes the conversion throw.
        If cmdval < 3600 Then
            condtochecktimervalue = True
        End If

    End Function

    Private Function condtocheckmaximumpaths(ByVal cmdval As String) As Boolean

        condtocheckmaximumpaths = False
        ' The range 1 to 64 is inclusive; an empty or non-numeric string makes CInt throw.
        If CInt(cmdval) >= 1 And CInt(cmdval) <= 64 Then
            condtocheckmaximumpaths = True
        End If


    End Function

    Private Function condtocheck_processname(ByVal cmdval As String) As Boolean

        Dim ibnlvalidipaddr As Boolean
        Dim intsum As Integer

        Dim tmpcmdvalcount As Integer
        tmpcmdvalcount = Len(cmdval)

        Dim tmpcmdval As String
        tmpcmdval = cmdval

        Dim count As Integer

        ' Each pass tests the first character of tmpcmdval against ASCII digits, A-Z and a-z, then
        ' drops it. The loop stops at the first other character, so "rip1" passes and "rip-1"
        ' fails at the "-".
        For count = 1 To Len(cmdval)

            intsum = Asc(Strings.Left(tmpcmdval, 1))

            If (intsum >= 48 And intsum <= 57) Or (intsum >= 65 And intsum <= 90) Or (intsum >= 97 And intsum <= 122) Then
                ibnlvalidipaddr = True

            Else
                ibnlvalidipaddr = False
                Exit For
            End If

            tmpcmdval = Strings.Right(tmpcmdval, Len(tmpcmdval) - 1)
        Next

        ' An empty string never enters the loop, so the flag stays False and the name is rejected.
        ' Names longer than 40 characters are also rejected.
        condtocheck_processname = False
        If tmpcmdvalcount <= 40 And ibnlvalidipaddr = True Then
            condtocheck_processname = True
        End If

    End Function


    Private Sub cboselinterface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboselinterface.KeyPress

        ' Every keystroke is swallowed, so an interface can only be chosen from the list.
        e.Handled = True

    End Sub

    Private Sub txtmaximumpaths_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtmaximumpaths.KeyPress

        ' Digits and control characters such as Backspace are let through; every other key is
        ' dropped. txttimer1 to txttimer4 below use the same filter.
        If (Not Char.IsDigit(e.KeyChar)) And (Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txttimer1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txttimer1.KeyPress

        If (Not Char.IsDigit(e.KeyChar)) And (Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txttimer2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txttimer2.KeyPress

        If (Not Char.IsDigit(e.KeyChar)) And (Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txttimer3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txttimer3.KeyPress

        If (Not Char.IsDigit(e.KeyChar)) And (Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txttimer4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txttimer4.KeyPress

        If (Not Char.IsDigit(e.KeyChar)) And (Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub frmipv6ripconfiguration_Load(sender As Object, e As EventArgs) Handles Me.Load

        Call fetch_interface()
    End Sub

    Private Sub fetch_interface()


        Dim objcmd As OleDbCommand
        Dim objrecord As OleDbDataReader
        Dim intdevid As Integer

        Dim tmpinterface As String
        tmpinterface = ""

        intdevid = functoret_devindex()

        Dim tmpsql As String

        ' The table name comes from riptbl and the key from the device index. Each int_name is
        ' passed through functocheck_waninterfaces before it is added. Items are appended without
        ' clearing, and only the load handler calls this.
        tmpsql = "select int_name from " & riptbl & " where ref=" & intdevid

        objcmd = New OleDbCommand(tmpsql, con)
        objrecord = objcmd.ExecuteReader

        While (objrecord.Read = True)
            tmpinterface = objrecord(0)
            tmpinterface = functocheck_waninterfaces(tmpinterface)
            cboselinterface.Items.Add(tmpinterface)
        End While
        objrecord.Close()

    End Sub
    ''' <summary>
    ''' Returns column 0 of the first device row whose dev_name equals deviceused. With no match the
    ''' function returns the Integer default 0, so fetch_interface then queries ref=0.
    ''' </summary>
    Private Function functoret_devindex() As Integer

        Dim objcmd As OleDbCommand
        Dim objrecord As OleDbDataReader
        objcmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        objcmd.Parameters.AddWithValue("?", deviceused)
        objrecord = objcmd.ExecuteReader()

        If (objrecord.HasRows = True) Then
            objrecord.Read()
            functoret_devindex = objrecord.Item(0)
        End If
        objrecord.Close()

    End Function


End Class
