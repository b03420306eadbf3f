' Prepares an IPv6 EIGRP configuration dialog for the current device and grades the user's answer
' for the lab. On load it fills the interface list from a table for the device named in
' deviceused. On OK, if the unicast-routing box is checked, checkfor_userans marks every matching
' stored answer as given. checkfor_corans then checks whether all answers for the device are
' marked, and if so update_labanswerstable records the lab as passed. All of these share the
' global connection con and the globals gintlabind, deviceused and gblnlabsuccess.
Imports System.Data.OleDb

Public Class frmipv6eigrpconfiguration

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmipv6eigrpconfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closes for other reasons, such as Windows shutting down, leave blnisfrunning as it is.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If

    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        If chkipv6unicastrouting.Checked = True Then
            ' prompt and query_rec are set just before multicmdlevelcheck2 is called.
            prompt = "(config)#"
            query_rec = "ipv6 unicast-routing"
            multicmdlevelcheck2()
            Dim tmpuservalue As String
            ' The same command text is then graded against the correct answers stored for this lab
            ' and device.
            tmpuservalue = "ipv6 unicast-routing"
            Call checkfor_userans(tmpuservalue)
        End If

        ' The message shows and the form closes whether or not the box was checked, so grading
        ' happens only as a side effect.
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "IPV6 EIGRP Configuration")

        Me.Close()

    End Sub
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        Dim cmdget As OleDbCommand
        Dim readget As OleDbDataReader
        Dim tmpcoransid As String
        Dim tmpdevname, tmpcorans, tmpactans As String
        ' The flag is reset first, so it ends True only if this call is the one that completes the
        ' lab.
        gblnlabsuccess = False
        cmdget = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmdget.Parameters.AddWithValue("@labind", gintlabind)
        cmdget.Parameters.AddWithValue("@devname", If(deviceused, ""))
        readget = cmdget.ExecuteReader

        ' Column 1 holds the device name and column 3 the correct answer. The match ignores case,
        ' so "IPV6 Unicast-Routing" marks the row "ipv6 unicast-routing". The update reuses cmdget
        ' while readget is still open.
        While readget.Read
            tmpdevname = readget(1)
            tmpcoransid = readget(2)
            tmpcorans = readget(3)
            tmpactans = readget(5)
            If tmpdevname = deviceused Then
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    cmdget = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmdget.Parameters.AddWithValue("@labind", gintlabind)
                    cmdget.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmdget.Parameters.AddWithValue("@corans", If(tmpcorans, ""))
                    cmdget.ExecuteNonQuery()
                    ' Completion is rechecked after each mark, so the lab is flagged as soon as
                    ' the last expected answer is marked.
                    If checkfor_corans() = True Then
                        Call update_labanswerstable()
                    End If
                End If
            End If
        End While
        readget.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the count of all rows for the lab and device equals the count of rows
    ''' whose userans is yes. For example, 3 and 3 gives True, while 3 and 2 gives False. With no
    ''' rows, both counts are 0, so the result is True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmdcnt As OleDbCommand
        Dim readcnt As OleDbDataReader
        Dim tmpcorresponsecnt, tmpuseranscnt As Integer

        cmdcnt = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmdcnt.Parameters.AddWithValue("@labind", gintlabind)
        cmdcnt.Parameters.AddWithValue("@devname", If(deviceused, ""))
        readcnt = cmdcnt.ExecuteReader

        readcnt.Read()
        tmpcorresponsecnt = readcnt(0)
        readcnt.Close()

        cmdcnt = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmdcnt.Parameters.AddWithValue("@labind", gintlabind)
        cmdcnt.Parameters.AddWithValue("@devname", If(deviceused, ""))
        readcnt = cmdcnt.ExecuteReader

        readcnt.Read()
        tmpuseranscnt = readcnt(0)
        readcnt.Close()
        If tmpcorresponsecnt = tmpuseranscnt Then ''checks if rite_valuecount=user_ansvaluecount
            checkfor_corans = True

        Else
            checkfor_corans = False
        End If
    End Function
    Private Sub update_labanswerstable()
        Dim cmdget As OleDbCommand
        Dim readget As OleDbDataReader
        Dim tmplabsuccess As Boolean
        cmdget = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        cmdget.Parameters.AddWithValue("@labind", gintlabind)
        cmdget.Parameters.AddWithValue("@devname", If(deviceused, ""))
        readget = cmdget.ExecuteReader
        ' With no row, tmplabsuccess keeps its default False, so the update below still runs
        ' (matching nothing) and gblnlabsuccess becomes True.
        If readget.HasRows = True Then
            readget.Read()
            tmplabsuccess = readget(0)
        End If
        readget.Close()
        ' A lab already marked successful is left alone and gblnlabsuccess stays False.
        If tmplabsuccess = False Then
            gblnlabsuccess = True
            cmdget = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmdget.Parameters.AddWithValue("@labind", gintlabind)
            cmdget.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmdget.ExecuteNonQuery()
        End If
    End Sub

    Private Sub txtasnumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtasnumber.KeyPress
        ' Only digits and control keys such as Backspace get through; every other typed character
        ' is swallowed.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

    Private Sub txtrouterasnumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtrouterasnumber.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

    Private Sub frmipv6eigrpconfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call fetch_interface()
    End Sub
    Private Sub fetch_interface()
        Dim cmdtofetchint As OleDbCommand
        Dim readcmdtofetchint As OleDbDataReader
        Dim tmpinterface As String = ""
        Dim tmpdevindex As Integer
        tmpdevindex = functoret_devindex()
        ' Interface rows are found by the device index in ref, and each name passes through
        ' functocheck_waninterfaces before it is listed.
        cmdtofetchint = New OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpdevindex, con)
        readcmdtofetchint = cmdtofetchint.ExecuteReader
        While readcmdtofetchint.Read
            tmpinterface = readcmdtofetchint(0)
            tmpinterface = functocheck_waninterfaces(tmpinterface)
            cbointerface.Items.Add(tmpinterface)
        End While
        readcmdtofetchint.Close()
    End Sub
    Private Function functoret_devindex() As Integer
        Dim cmdtoret_devindex As OleDbCommand
        Dim readretdevindex As OleDbDataReader
        cmdtoret_devindex = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdtoret_devindex.Parameters.AddWithValue("@devname", If(deviceused, ""))
        readretdevindex = cmdtoret_devindex.ExecuteReader
        ' With no matching device the function returns Integer's default 0; otherwise it returns
        ' the first column of the first row.
        If readretdevindex.HasRows = True Then
            readretdevindex.Read()
            functoret_devindex = readretdevindex(0)
        End If
        readretdevindex.Close()
    End Function

End Class
