' Lets the user mark each of the current device's interfaces as NAT inside or outside, and grades
' those choices against stored correct answers. On load, the grid is filled from the interface
' table rows that reference the device's index. On OK, each ticked box sends an interface command
' and an ip nat command through the shared prompt and query_rec values. It then builds an
' "interface#ip nat ..." answer, which checkfor_userans compares with LabGUI_CorAnswers. A match
' marks that answer, and once every answer for the lab and device is marked,
' update_labanswerstable sets the lab's success flag.
Imports System.Data.OleDb
Public Class frmnatinterfacesetting
    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        'go through checkboxes and decide appropriate command
        Dim cnt As Integer = 0
        Dim selectedinterface As String = ""
        Dim optionselected As Integer = 0
        Dim query_tmp As String
        ' Cleared once per OK, so a completion recorded by any box of this click stays reported.
        gblnlabsuccess = False

        ' Rows are handled top to bottom, and a row with both boxes ticked sends the inside
        ' commands before the outside ones.
        For cnt = 0 To dgnatinterface.Rows.Count - 1
            selectedinterface = dgnatinterface.Rows(cnt).Cells(0).Value()
            ' Convert.ToBoolean returns False for an empty cell, so a box the user never touched
            ' counts as unticked.
            Dim insidebox As Boolean = Convert.ToBoolean(dgnatinterface.Rows(cnt).Cells(1).Value())
            Dim outsidebox As Boolean = Convert.ToBoolean(dgnatinterface.Rows(cnt).Cells(2).Value())
            If insidebox = True Then
                prompt = "(config)#"
                query_rec = "interface " + selectedinterface
                ' prompt is set before each multicmdlevelcheck2 call, so the interface command
                ' goes under (config)# and the nat command under (config-if)#.
                multicmdlevelcheck2()
                prompt = "(config-if)#"
                query_rec = "ip nat inside"
                multicmdlevelcheck2()
                ' Cells(0) holds the displayed name rather than the Tag, so a row shown as X
                ' yields the answer "X#ip nat inside".
                query_tmp = selectedinterface + "#ip nat inside"
                checkfor_userans(query_tmp)
            End If
            If outsidebox = True Then
                prompt = "(config)#"
                query_rec = "interface " + selectedinterface
                multicmdlevelcheck2()
                prompt = "(config-if)#"
                query_rec = "ip nat outside"
                multicmdlevelcheck2()
                query_tmp = selectedinterface + "#ip nat outside"
                checkfor_userans(query_tmp)
            End If
        Next
        Me.Close()
    End Sub
    Private Sub checkfor_userans(tmpuservalue As String)
        ' OleDb binds ? markers by position, so parameters must be added in the same order they
        ' appear in the SQL.
        Dim cmd As OleDbCommand = New OleDbCommand("select * from LabGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        ' When no device is set, an empty string is bound in its place.
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        Try
        While dr.Read
            ' Columns are read by position: column 1 is the device name and column 3 is the
            ' correct answer compared below.
            Dim devn As String = dr.Item(1)
            Dim qans As String = dr.Item(2)
            Dim cans As String = dr.Item(3)
            Dim adans As String = dr.Item(5)
            If devn = deviceused Then
                ' UCase on both sides makes the comparison case-insensitive.
                If UCase(tmpuservalue) = UCase(cans) Then
                    cmd = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmd.Parameters.AddWithValue("?", gintlabind)
                    cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                    cmd.Parameters.AddWithValue("?", If(cans, ""))
                    cmd.ExecuteNonQuery()
                    Dim rtnvalue As Boolean
                    ' Completion is rechecked after every newly marked answer, so the match that
                    ' marks the last answer is the one that updates the lab.
                    rtnvalue = checkfor_corans()
                    If rtnvalue = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        Finally
            ' The Finally block closes the reader even if one of the commands inside the loop
            ' throws.
            dr.Close()
        End Try
    End Sub
    Private Function checkfor_corans() As Boolean
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        cmd = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        dr.Read()
        ' k1 is the total number of answers for the lab and device, and k2 is how many are marked.
        ' With 3 rows and 2 marked the function returns False; once the third is marked, 3 = 3 and
        ' it returns True.
        Dim k1 As Integer = dr.Item(0)
        dr.Close()
        cmd = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        dr.Read()
        Dim k2 As Integer = dr.Item(0)
        dr.Close()
        If k1 = k2 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub update_labanswerstable()
        Dim labsuccessflag As Boolean
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        ' With no row, labsuccessflag keeps its default of False.
        If dr.HasRows Then
            dr.Read()
            labsuccessflag = dr.Item(0)
        End If
        dr.Close()
        ' The flag and gblnlabsuccess are set only when labsuccess is still false, so a lab that
        ' is already complete is not reported again.
        If labsuccessflag = False Then
            gblnlabsuccess = True
            cmd = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmd.Parameters.AddWithValue("?", gintlabind)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.ExecuteNonQuery()
        End If
    End Sub

    Private Sub frmnatinterfacesetting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' blnbutendis is reset only when the close reason is UserClosing.
                blnbutendis = False
        End Select
    End Sub

    Private Sub frmnatinterfacesetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'get all the dynamic interfaces of the lab
        Dim cntr As Integer = 0
        Dim tmpinterface As String = 0
        dgnatinterface.Rows.Clear()
        ' The device index is looked up first and stays 0 when the device name is not found.
        Dim devindx As Integer = functoret_devindex()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        cmd = New OleDbCommand("select * from " & riptbl & " where ref=?", con)
        cmd.Parameters.AddWithValue("?", devindx)
        dr = cmd.ExecuteReader
        While dr.Read
            dgnatinterface.Rows.Add()
            tmpinterface = dr.Item(2)
            tmpinterface = functocheck_waninterfaces(tmpinterface)
            ' The Tag keeps the raw interface name while Value shows the converted name, and butok
            ' reads Value.
            dgnatinterface.Rows(cntr).Cells(0).Tag = dr.Item(2) 'tag contains the actual name of the interface
            dgnatinterface.Rows(cntr).Cells(0).Value = tmpinterface
            ' The grid is cleared before the loop, so cntr always equals the index of the row just
            ' added.
            cntr = cntr + 1
        End While
        dr.Close()
    End Sub
    Private Function functoret_devindex() As Integer
        Dim devindx As Integer
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            ' The index is taken from the first column of the first matching row.
            devindx = dr.Item(0)
        End If
        dr.Close()
        Return devindx
    End Function

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
End Class
