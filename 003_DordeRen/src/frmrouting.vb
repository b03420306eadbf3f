' Shows the static routes stored for the current device in a grid and opens frmipstaticroute to
' add or edit one. Each load or fetch first resolves the device name in deviceused to its index in
' rdevtble, then queries a table filtered by that index. The shared flag blnbutendis is set when
' the child form opens; while it is True the buttons stay disabled and a user close is cancelled.
' The grid reloads on every Activated event, so changes show up when focus comes back from the
' child form.
Imports System
Imports System.Data.OleDb
Public Class frmrouting

    Dim strprotsel As String = ""
    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        ' Setting blnbutendis before showing the child form makes FormClosing refuse a user close
        ' and stops Activated from re-enabling the buttons. The first argument "a" opens the form
        ' for adding, where butedit passes "e" to edit.
        blnbutendis = True
        butadd.Enabled = False
        butedit.Enabled = False
        butclose.Enabled = False
        Dim obj = New frmipstaticroute("a", "b", "c", "d")
        obj.Show()
    End Sub

    Private Sub frmrouting_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Reloading here picks up rows saved by frmipstaticroute once focus returns. The buttons
        ' come back only after blnbutendis has been reset to False.
        fetch_staticroutedetails()
        If blnbutendis = False Then
            butadd.Enabled = True
            butedit.Enabled = True
            butclose.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from staticroutedet for the current device, copying the first three
    ''' columns of each row into the matching grid cells.
    ''' </summary>
    Private Sub fetch_staticroutedetails()
        Dim i As Integer
        ' Clearing first means the counter i, which starts at 0, always points at the row just
        ' added by Rows.Add.
        dgstaticrouting.Rows.Clear()
        ' If no device row matches, functoret_devindex returns the Integer default 0 and that
        ' value becomes the filter.
        Dim currentrefnum = functoret_devindex()
        Dim cmd = New OleDbCommand("select * from staticroutedet where refdev=?", con)
        cmd.Parameters.AddWithValue("?", currentrefnum)
        Dim sdrservice As OleDbDataReader = cmd.ExecuteReader
        While sdrservice.Read
            dgstaticrouting.Rows.Add()
            dgstaticrouting.Rows(i).Cells(0).Value = sdrservice(0)
            dgstaticrouting.Rows(i).Cells(1).Value = sdrservice(1)
            dgstaticrouting.Rows(i).Cells(2).Value = sdrservice(2)
            i = i + 1
        End While
        sdrservice.Close()
    End Sub

    Private Sub frmrouting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim blncancel As Boolean = e.Cancel
        ' Only a close started by the user is vetoed. Closes for any other reason fall to the
        ' empty Case Else and go ahead.
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                If blnbutendis = False Then
                    ' With no child form open, the close proceeds and blnisfrunning is cleared.
                    blnisfrunning = False
                    blncancel = False
                Else
                    blncancel = True
                    e.Cancel = blncancel
                End If

            Case Else
        End Select
    End Sub

    Private Sub frmrouting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call fetch_staticroutedetails()
    End Sub
    
    ''' <summary>
    ''' Builds a newline-separated list of network addresses for the device's RIP entries ('r'),
    ''' taken from columns 3 and 4 of riptbl.
    ''' </summary>
    Private Function fetch_ripprotocolsdet() As String
        Dim strnwnum As String
        Dim nwnum As String = ""
        Dim strdispnw As String = ""
        Dim currentrefnum = functoret_devindex()
        Dim cmd1 = New OleDbCommand("select * from " & riptbl & " where ref=? and nw_protocol='r'", con)
        cmd1.Parameters.AddWithValue("?", currentrefnum)
        Dim sdrrip1 As OleDbDataReader = cmd1.ExecuteReader
        While sdrrip1.Read
            strnwnum = functoret_netnum(sdrrip1(3), sdrrip1(4))
            ' Only consecutive repeats are skipped, so the same network appears again if other
            ' networks come between its rows.
            If strnwnum <> nwnum Then
                strdispnw = strdispnw & strnwnum & vbCrLf
            End If
            nwnum = strnwnum
        End While
        sdrrip1.Close()
        Return strdispnw
    End Function

    Private Function functoret_netnum(stripadd As String, strmaskadd As String) As String
        Dim strip(), strmask() As String
        Dim i As Integer
        Dim strnwnum As String = ""
        Dim nwbits(3) As String
        strip = Split(stripadd, ".")
        strmask = Split(strmaskadd, ".")
        ' An address that does not split into exactly four parts returns an empty string.
        If UBound(strip) = 3 Then
            For i = 0 To UBound(strip)
                nwbits(i) = CLng(strip(i)) And CLng(strmask(i))
            Next
            strnwnum = nwbits(0) & "." & nwbits(1) & "." & nwbits(2) & "." & nwbits(3)
        End If
        Return strnwnum
    End Function


    ''' <summary>
    ''' Reads column 0 of the first rdevtble row whose dev_name equals deviceused. It returns 0 when
    ''' there is no match.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim devindex As Integer
        Dim cmdr = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdr.Parameters.AddWithValue("?", deviceused)
        Dim sdrr As OleDbDataReader = cmdr.ExecuteReader
        If sdrr.HasRows = True Then
            sdrr.Read()
            devindex = CInt(sdrr(0))
        End If
        sdrr.Close()
        Return devindex
    End Function


    ''' <summary>
    ''' Works the same way as the RIP list, but over the 'e' rows of eiiptbl.
    ''' </summary>
    Private Function fetch_networklist_foreigrp() As String
        Dim strndet = ""
        Dim strnnum, nwnum As String
        nwnum = ""
        Dim currentrefnum = functoret_devindex()
        Dim cmd1 = New OleDbCommand("select ip,mask from " & eiiptbl & " where ref=? and nw_protocol='e'", con)
        cmd1.Parameters.AddWithValue("?", currentrefnum)
        Dim sdr1 As OleDbDataReader = cmd1.ExecuteReader

        While sdr1.Read()
            strnnum = functoret_netnum(sdr1(0), sdr1(1))
            If strnnum <> nwnum Then
                strndet = strndet & strnnum & vbCrLf
                nwnum = strnnum
            End If

        End While
        sdr1.Close()
        Return strndet
    End Function

    ''' <summary>
    ''' Works the same way again, over the 'o' rows of osiptbl.
    ''' </summary>
    Private Function fetch_networklist_forospf() As String
        Dim strndet = ""
        Dim strnnum, nwnum As String
        nwnum = ""
        Dim currentrefnum = functoret_devindex()
        Dim cmd1 = New OleDbCommand("select ip,mask from " & osiptbl & " where ref=? and nw_protocol='o'", con)
        cmd1.Parameters.AddWithValue("?", currentrefnum)
        Dim sdr1 As OleDbDataReader = cmd1.ExecuteReader

        While sdr1.Read()
            strnnum = functoret_netnum(sdr1(0), sdr1(1))
            If strnnum <> nwnum Then
                strndet = strndet & strnnum & vbCrLf
                nwnum = strnnum
            End If

        End While
        sdr1.Close()
        Return strndet
    End Function

    Private Sub buteditdynamic_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        Dim i As Integer
        If dgstaticrouting.Rows.Count = 0 Then
            MsgBox("Static route details not found")
            Exit Sub
        End If
        Dim currentrow As Integer = -1
        ' Takes the first selected row in index order, and -1 means nothing is selected.
        For i = 0 To dgstaticrouting.Rows.Count - 1
            If dgstaticrouting.Rows(i).Selected = True Then
                currentrow = i
                Exit For
            End If
        Next
        If currentrow = -1 Then
            MsgBox("Please select a row for edit an interface")
            Exit Sub
        End If
        Dim strst, strprefixin As String
        strst = dgstaticrouting.Rows(currentrow).Cells(0).Value
        strprefixin = dgstaticrouting.Rows(currentrow).Cells(0).Value
        Dim strpos1, strpos2 As Integer
        strpos1 = InStr(strprefixin, ".")
        strpos2 = InStr(strprefixin, ":")
        ' The editor opens only when the first cell contains a dot. It receives "e" plus the three
        ' cell values.
        If strpos1 > 0 Then
            blnbutendis = True
            butadd.Enabled = False
            butedit.Enabled = False
            Dim obj = New frmipstaticroute("e", dgstaticrouting.Rows(currentrow).Cells(0).Value, dgstaticrouting.Rows(currentrow).Cells(1).Value, dgstaticrouting.Rows(currentrow).Cells(2).Value)
            obj.Show()
        End If
    End Sub
End Class
