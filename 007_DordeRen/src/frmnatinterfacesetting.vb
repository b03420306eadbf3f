' Fills a grid with a device's interfaces when the form loads and holds private helpers that score
' a user's answer for the current lab and device. On load, functoret_devindex finds the device's
' index in the table named by rdevtble, and the rows in the table named by riptbl that reference
' it fill dgnatinterface. The scoring path runs from checkfor_userans, which flags a matching
' answer row, to checkfor_corans, which compares counts, and then to update_labanswerstable, which
' records success once. All queries share the connection con and the globals gintlabind and
' deviceused.
Imports System.Data.OleDb
Public Class frmnatinterfacesetting
    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click

        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "CYDEVEX")

        Me.Close()
    End Sub
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        Dim cmdfind As OleDbCommand
        Dim drfindlabid As OleDbDataReader

        Dim tmplabid As String
        Dim tmpdevname As String
        Dim tmpcorans As String
        Dim tmpuserans As String

        ' Reset first, so the flag ends True only if this call leads update_labanswerstable to
        ' record a first-time success.
        gblnlabsuccess = False

        cmdfind = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=?" & _
                                    " and devname=?", con)
        cmdfind.Parameters.AddWithValue("?", gintlabind)
        cmdfind.Parameters.AddWithValue("?", deviceused)
        drfindlabid = cmdfind.ExecuteReader
        Try
        Do While drfindlabid.Read()

            tmplabid = CStr(drfindlabid(1))
            tmpdevname = CStr(drfindlabid(2))
            tmpcorans = CStr(drfindlabid(3))
            tmpuserans = CStr(drfindlabid(5))

            If tmplabid = deviceused Then
                ' The comparison ignores case, so "ip nat inside" matches "IP NAT INSIDE".
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    'update correct answer flag
                    Dim cmdups As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set " & _
                     "userans= true where labind=? and devname=?" & _
                     " and corans=?", con)
                    cmdups.Parameters.AddWithValue("?", gintlabind)
                    cmdups.Parameters.AddWithValue("?", deviceused)
                    cmdups.Parameters.AddWithValue("?", tmpcorans)
                    ' The update matches on corans text, so every row for this lab and device with
                    ' that same answer is flagged at once.
                    cmdups.ExecuteNonQuery()
                    ' Counts are rechecked after each match, and the lab is recorded as solved
                    ' only once all rows for the lab and device are flagged.
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If

                End If
            End If

        Loop
        Finally
            ' Finally closes the reader even if an update inside the loop throws.
            drfindlabid.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the total rows for the lab and device equal the rows with userans set. For
    ''' example, 3 and 3 gives True, while 3 and 2 gives False. With no rows, both counts are 0, so
    ''' it also returns True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmdcountcor As OleDbCommand
        Dim drcountcor As OleDbDataReader
        Dim intcortotal As Integer

        cmdcountcor = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=?" & _
                " and devname=?", con)
        cmdcountcor.Parameters.AddWithValue("?", gintlabind)
        cmdcountcor.Parameters.AddWithValue("?", deviceused)

        drcountcor = cmdcountcor.ExecuteReader
        drcountcor.Read()
        intcortotal = drcountcor(0)
        drcountcor.Close()

        Dim cmdusercount As OleDbCommand
        Dim drcountuser As OleDbDataReader
        Dim intusertotal As Integer

        cmdusercount = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=?" & _
                            " and userans = yes" & " and devname=?", con)
        cmdusercount.Parameters.AddWithValue("?", gintlabind)
        cmdusercount.Parameters.AddWithValue("?", deviceused)
        drcountuser = cmdusercount.ExecuteReader
        drcountuser.Read()

        intusertotal = drcountuser(0)
        drcountuser.Close()

        If intcortotal = intusertotal Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    Private Sub update_labanswerstable()
        Dim cmdgetsolved As OleDbCommand
        Dim drsolved As OleDbDataReader
        Dim blnstatus As Boolean
        cmdgetsolved = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=?" & _
                                    " and devname=?", con)
        cmdgetsolved.Parameters.AddWithValue("?", gintlabind)
        cmdgetsolved.Parameters.AddWithValue("?", deviceused)
        drsolved = cmdgetsolved.ExecuteReader
        ' With no row, blnstatus keeps its default False, so the update below still runs and
        ' gblnlabsuccess becomes True.
        If drsolved.HasRows Then
            drsolved.Read()
            blnstatus = CBool(drsolved(0))
        End If
        drsolved.Close()
        'update lab solved success or failure
        If blnstatus = False Then
            gblnlabsuccess = True
            Dim cmdups As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set " & _
                "labsuccess=yes where labind=? and devname=?", con)
            cmdups.Parameters.AddWithValue("?", gintlabind)
            cmdups.Parameters.AddWithValue("?", deviceused)
            cmdups.ExecuteNonQuery()
        End If
    End Sub
    Private Sub frmnatinterfacesetting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closes from code via Me.Close and from the window frame both arrive as UserClosing.
        ' Shutdown-driven closes leave blnbutendis unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub

    Private Sub frmnatinterfacesetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim cmdgetios As OleDbCommand
        Dim drgetios As OleDbDataReader
        Dim i As Integer = 0

        Dim tmpifname As String = 0
        Dim tmpdevindex As Integer
        dgnatinterface.Rows.Clear()

        tmpdevindex = functoret_devindex()

        ' The table name is concatenated into the SQL, while the device index is passed as the
        ' positional parameter.
        cmdgetios = New OleDbCommand("select * from " & riptbl & " where ref=?", con)
        cmdgetios.Parameters.AddWithValue("?", tmpdevindex)
        drgetios = cmdgetios.ExecuteReader
        Do While drgetios.Read()
            dgnatinterface.Rows.Add()
            ' Column 2 holds the raw interface name. It is kept in the cell's Tag, and the
            ' displayed value is the version returned by functocheck_waninterfaces.
            tmpifname = drgetios(2)
            tmpifname = functocheck_waninterfaces(tmpifname)
            dgnatinterface.Rows(i).Cells(0).Tag = drgetios(2)
            dgnatinterface.Rows(i).Cells(0).Value = tmpifname
            ' The counter tracks the index of the row just added, which works because the grid was
            ' cleared before the loop.
            i = i + 1

        Loop
        drgetios.Close()
    End Sub

    ''' <summary>
    ''' Returns column 0 of the first row whose dev_name equals deviceused. If nothing matches, it
    ''' returns 0, and the load query then searches for ref 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim drdevindex As OleDbDataReader
        Dim cmddevindex As OleDbCommand

        Dim tmpdevindex As Integer

        cmddevindex = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmddevindex.Parameters.AddWithValue("?", deviceused)

        drdevindex = cmddevindex.ExecuteReader
        If drdevindex.HasRows Then
            drdevindex.Read()
            tmpdevindex = drdevindex.Item(0)
        End If

        drdevindex.Close()

        functoret_devindex = tmpdevindex
    End Function

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
End Class
