' Lists the current device's static routes in a grid and opens frmipstaticroute to add or edit
' one. The device index comes from functoret_devindex, which looks up the device by name, and it
' filters every query. The grid reloads on load and on each activation, so changes made in the
' child form show when focus returns. While the child form is open, the shared flag blnbutendis
' keeps the buttons disabled and blocks user closing. Helpers also build newline-separated lists
' of masked network addresses from three tables, filtered by the codes 'r', 'e' and 'o'.
Imports System.Data.OleDb
Public Class frmrouting
    Private strprotsel As String = ""

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click

        ' Set the flag before opening the child form so that Activated and FormClosing treat this
        ' form as locked until the flag is cleared.
        blnbutendis = True

        butadd.Enabled = False
        butedit.Enabled = False
        butclose.Enabled = False

        Dim objfrmstaticroute As frmipstaticroute

        objfrmstaticroute = New frmipstaticroute("a", "b", "c", "d")

        objfrmstaticroute.Show()

    End Sub

    Private Sub frmrouting_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        fetch_staticroutedetails()

        ' The buttons are re-enabled only when the flag is clear, so activating the form while the
        ' child form is open leaves them disabled.
        If blnbutendis = True Then

        Else
            butadd.Enabled = True
            butedit.Enabled = True
            butclose.Enabled = True
        End If


    End Sub
    Private Sub fetch_staticroutedetails()

        ' Clearing first lets RowIndex, starting at 0, line up with each row appended by Rows.Add.
        dgstaticrouting.Rows.Clear()

        Dim RowIndex As Integer


        Dim intrefindex As Integer
        intrefindex = functoret_devindex()
        Dim arpcmd As OleDbCommand = New OleDbCommand("select * from staticroutedet where refdev=" & intrefindex, con)


        Dim rdr As OleDbDataReader = arpcmd.ExecuteReader

        While rdr.Read = True

            Me.dgstaticrouting.Rows.Add()

            ' Only the first three columns of each staticroutedet record are copied into the grid.
            Me.dgstaticrouting.Rows(RowIndex).Cells(0).Value = rdr(0)
            Me.dgstaticrouting.Rows(RowIndex).Cells(1).Value = rdr(1)
            Me.dgstaticrouting.Rows(RowIndex).Cells(2).Value = rdr(2)

            RowIndex = RowIndex + 1
        End While

        rdr.Close()

    End Sub

    Private Sub frmrouting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only user-initiated closes are blocked while the flag is set, so closes for any other
        ' reason still go through.
        If e.CloseReason = CloseReason.UserClosing Then
            If blnbutendis = True Then
                e.Cancel = True
            Else
                blnisfrunning = False
            End If
        End If

    End Sub

    Private Sub frmrouting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        fetch_staticroutedetails()
    End Sub

    Private Function fetch_ripprotocolsdet() As String

        Dim arpcmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim classfulnw As String

        fetch_ripprotocolsdet = ""

        Dim stradvertisedip As String = ""

        Dim strcompnet As String = ""

        Dim intrefindex As Integer

        intrefindex = functoret_devindex()


        arpcmd = New OleDbCommand("select * from " & riptbl & " where ref=" & intrefindex & " and nw_protocol='r'", con)


        rdr = arpcmd.ExecuteReader


        ' Consecutive records that reduce to the same network are listed once because strcompnet
        ' holds the previous result. For networks A, A, B, A the output is A, B, A.
        While rdr.Read = True

            classfulnw = functoret_netnum(rdr(3), rdr(4))


            If classfulnw <> strcompnet Then
                stradvertisedip = stradvertisedip & classfulnw & vbNewLine
            End If

            strcompnet = classfulnw

        End While

        rdr.Close()


        Return stradvertisedip


    End Function
    Private Function functoret_netnum(stripadd As String, strmaskadd As String) As String


        Dim arrstrip() As String
        Dim arrmask() As String
        Dim strntwkadd As String = ""
        Dim arrntwkadd(3) As String
        Dim i As Integer

        arrstrip = Split(stripadd, ".")
        arrmask = Split(strmaskadd, ".")

        If UBound(arrstrip) = 3 Then

            For i = 0 To UBound(arrstrip)
                arrntwkadd(i) = (arrstrip(i) And arrmask(i))
            Next

            strntwkadd = arrntwkadd(0) & "." & arrntwkadd(1) & "." & arrntwkadd(2) & "." & arrntwkadd(3)

        End If


        functoret_netnum = strntwkadd

    End Function
    Private Function functoret_devindex() As Integer


        Dim knowindex As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' OleDb binds "?" parameters by position. A Nothing device name is sent as an empty
        ' string.
        knowindex.Parameters.AddWithValue("?", If(deviceused, ""))

        Dim drknowindex As OleDbDataReader = knowindex.ExecuteReader

        ' With no matching device, the function returns the Integer default 0, and callers then
        ' query with ref 0.
        If drknowindex.HasRows = True Then
            drknowindex.Read()
            ' The first column of the first matching record is taken as the device index.
            functoret_devindex = drknowindex(0)
        End If

        drknowindex.Close()


    End Function
    Private Function fetch_networklist_foreigrp() As String


        Dim arpcmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim classfulnw As String


        fetch_networklist_foreigrp = ""

        Dim stradvertisedip As String = ""

        Dim strcompnet As String = ""

        Dim intrefindex As Integer

        intrefindex = functoret_devindex()


        arpcmd = New OleDbCommand("select ip,mask from " & eiiptbl & " where ref=" & intrefindex & " and nw_protocol='e'", con)


        rdr = arpcmd.ExecuteReader


        While rdr.Read = True

            classfulnw = functoret_netnum(rdr(0), rdr(1))

            If classfulnw <> strcompnet Then
                stradvertisedip = stradvertisedip & classfulnw & vbNewLine
            End If

            strcompnet = classfulnw

        End While

        rdr.Close()


        Return stradvertisedip


    End Function
    Private Function fetch_networklist_forospf() As String


        Dim arpcmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim classfulnw As String


        fetch_networklist_forospf = ""

        Dim stradvertisedip As String = ""

        Dim strcompnet As String = ""

        Dim intrefindex As Integer

        intrefindex = functoret_devindex()


        arpcmd = New OleDbCommand("select ip,mask from " & osiptbl & " where ref=" & intrefindex & " and nw_protocol='o'", con)


        rdr = arpcmd.ExecuteReader


        While rdr.Read = True

            classfulnw = functoret_netnum(rdr(0), rdr(1))

            If classfulnw <> strcompnet Then
                stradvertisedip = stradvertisedip & classfulnw & vbNewLine
            End If

            strcompnet = classfulnw

        End While

        rdr.Close()


        Return stradvertisedip


    End Function

    Private Sub buteditdynamic_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click

        If dgstaticrouting.Rows.Count = 0 Then
            MsgBox("Static route details not found")
            Exit Sub
        End If

        Dim i As Integer
        Dim selindex As Integer = -1
        Dim strstaticroute As String

        ' Only the first selected row found by this scan is used.
        For i = 0 To dgstaticrouting.Rows.Count - 1
            If dgstaticrouting.Rows(i).Selected = True Then
                selindex = i
                Exit For
            End If
        Next

        If selindex = -1 Then
            MsgBox("Please select a row for edit an interface")
            Exit Sub
        End If

        ' The first grid cell is kept in strprotsel and also used below to decide whether editing
        ' is allowed.
        strprotsel = dgstaticrouting.Rows(selindex).Cells(0).Value


        strstaticroute = dgstaticrouting.Rows(selindex).Cells(0).Value

        Dim pos1 As Integer
        Dim pos2 As Integer


        pos1 = InStr(strstaticroute, ".")
        pos2 = InStr(strstaticroute, ":")


        ' Editing opens only when the first cell contains a "."; otherwise the click does nothing.
        ' The close button is not disabled on this path.
        If pos1 > 0 Then

            blnbutendis = True

            butadd.Enabled = False
            butedit.Enabled = False

            Dim objfrmstaticroute As frmipstaticroute

            ' "e" and the three cell values of the selected row are passed to the child form.
            objfrmstaticroute = New frmipstaticroute("e", dgstaticrouting.Rows(selindex).Cells(0).Value, dgstaticrouting.Rows(selindex).Cells(1).Value, dgstaticrouting.Rows(selindex).Cells(2).Value)

            objfrmstaticroute.Show()

            Exit Sub
        End If


    End Sub

End Class
