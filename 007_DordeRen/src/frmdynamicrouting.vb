' Shows the dynamic routing protocol state of the current device in a four-row grid, one row for
' each of RIP, EIGRP, OSPF and BGP. The Load and Activated handlers build the same grid. If
' strprotsel names a protocol and its fetch function returns a non-empty network list from the
' OleDb connection con, that protocol's row goes first and is marked Enabled. Otherwise all four
' rows show Disabled. Each fetch function resolves the device index from deviceused, reads
' address/mask pairs for that device and turns them into network numbers through functoret_netnum.
' The edit button opens frmeditdynamicrouting for the selected protocol and sets the shared flag
' blnbutendis, which locks this form's buttons and blocks user closing until the flag is cleared.
Imports System.Data.OleDb
Public Class frmdynamicrouting
    ''' <summary>
    ''' Protocol name chosen in the edit button handler, such as "RIP". Both grid builders compare
    ''' it against exact uppercase names, so any other text, including the initial empty string,
    ''' gives the all-Disabled layout.
    ''' </summary>
    Private strprotsel As String = ""
    ''' <summary>
    ''' Finds the selected protocol row, takes the protocol name from its first cell and opens the
    ''' editor for it. It also locks this form until blnbutendis is cleared again.
    ''' </summary>
    Private Sub buteditdynamic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buteditdynamic.Click
        ' With no rows there is nothing to pick, so the handler stops before the selection scan.
        If dgdynamicrouting.Rows.Count = 0 Then
            MsgBox("Interface lis not found", , "CYDEVEX")
            Exit Sub
        End If
        Dim i, intsrcrowindex As Integer
        Dim aarrstr() As String
        intsrcrowindex = -1
        ' Scans from the top and keeps the first selected row. If several rows are selected, only
        ' the topmost counts; -1 means no row is selected.
        For i = 0 To dgdynamicrouting.Rows.Count - 1
            If dgdynamicrouting.Rows(i).Selected = True Then
                intsrcrowindex = i
                Exit For
            End If
        Next
        If intsrcrowindex = -1 Then
            MsgBox("Please select a row for edit routing", , "CYDEVEX")
            Exit Sub
        End If
        strprotsel = ""
        ' Column 0 holds either a bare protocol name or, for an enabled protocol, a multi-line
        ' label whose first line is the name.
        strprotsel = dgdynamicrouting.Rows(intsrcrowindex).Cells(0).Value

        ' For an enabled row such as "OSPF" & vbCrLf & "Process ID" & vbCrLf & ..., the split
        ' gives an upper bound of 3, and element 0 ("OSPF") is kept and trimmed. A single-line
        ' cell gives an upper bound of 0 and stays unchanged.
        aarrstr = Split(strprotsel, vbCrLf)
        If UBound(aarrstr) > 0 Then
            strprotsel = aarrstr(0)
            strprotsel = Trim(strprotsel)
        End If
        ' Setting the shared flag to True keeps both buttons disabled on later activations. It
        ' also makes FormClosing cancel user close attempts while the editor is open.
        blnbutendis = True
        buteditdynamic.Enabled = False
        butclose.Enabled = False
        Dim frme As frmeditdynamicrouting
        ' The editor is shown modelessly, so this handler returns at once. The grid is refreshed
        ' later by the Activated handler when this form regains focus.
        frme = New frmeditdynamicrouting(strprotsel)
        frme.Show()
    End Sub
    ''' <summary>
    ''' Runs each time the form is activated, including on return from the editor. It re-enables the
    ''' buttons once blnbutendis is False and rebuilds the grid from the database for the protocol
    ''' in strprotsel.
    ''' </summary>
    Private Sub frmdynamicrouting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim strexdat As String
        ' The buttons are turned back on only after blnbutendis has been reset to False elsewhere.
        ' While it stays True, both buttons remain disabled.
        If blnbutendis = False Then
            buteditdynamic.Enabled = True
            butclose.Enabled = True
        End If
        ' Only the protocol in strprotsel is queried. The other three are always written as
        ' Disabled without any database lookup.
        If strprotsel = "RIP" Then
            ' An empty string means no network rows were found for RIP on this device, and that
            ' leads to the all-Disabled layout in the Else branch.
            strexdat = fetch_ripprotocolsdet()
            If strexdat <> "" Then
                ' The grid is cleared before rows are added, so the fixed indexes 0 to 3 always
                ' address the rows just added.
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                ' The enabled row pairs line by line: column 0 holds the labels and column 1 the
                ' values. Here "Enabled" faces the name, versno faces the second label, the
                ' network list (one line per network) faces "Network", and "None" faces "Passive
                ' Interface".
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP" & vbCrLf & "RIP Version" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                ' Resets row 0 to the template height after its multi-line text is set.
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                ' The remaining protocols follow in the fixed order RIP, EIGRP, OSPF, BGP, with
                ' the enabled one left out.
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                ' The RIP fetch found nothing, so the grid falls back to the default four rows in
                ' fixed order, all Disabled.
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        ElseIf strprotsel = "EIGRP" Then
            ' Same layout as the RIP branch. The second label reads "Autonomous Sys Number", but
            ' the value beside it is still versno.
            strexdat = fetch_networklist_foreigrp()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "EIGRP" & vbCrLf & "Autonomous Sys Number" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        ElseIf strprotsel = "OSPF" Then
            ' For OSPF the second label is "Process ID", and its value is again versno.
            strexdat = fetch_networklist_forospf()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "OSPF" & vbCrLf & "Process ID" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        ElseIf strprotsel = "BGP" Then
            ' For BGP the second label is "Autonomous Sys Number", and the value shown is versno.
            strexdat = fetch_networklist_forbgp()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "BGP" & vbCrLf & "Autonomous Sys Number" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        Else

            ' Reached when strprotsel is empty or holds an unrecognized name. It gives the default
            ' layout with every protocol Disabled.
            dgdynamicrouting.Rows.Clear()
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
            dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
            dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
            dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
            dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
        End If

    End Sub
    ''' <summary>
    ''' Builds the RIP network list for the current device as one network number per line, each
    ''' followed by vbCrLf. It returns "" when the device has no matching rows.
    ''' </summary>
    Private Function fetch_ripprotocolsdet() As String
        Dim strallgat = "", strget As String
        Dim strtmpnetaddstp, strtmpnetaddedp As String
        Dim dr As OleDbDataReader
        Dim inttmpdevindex As Integer
        strtmpnetaddedp = ""
        strtmpnetaddstp = ""
        inttmpdevindex = functoret_devindex()
        ' The device index is joined into the SQL text, and only rows tagged with protocol 'r' are
        ' read. The table name comes from the shared riptbl value.
        Dim cmd As New OleDbCommand("select * from " & riptbl & " where ref=" & inttmpdevindex & " and nw_protocol='r'", con)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            ' This query selects every column, so the address and mask are read by position as
            ' columns 3 and 4. Reordering the table's columns would change what is read here.
            strget = functoret_netnum(dr(3), dr(4))
            If strget <> strtmpnetaddedp Then
                strallgat = strallgat & strget & vbCrLf
            End If
            strtmpnetaddedp = strget
        Loop
        ' The reader is closed before returning so that the shared connection con can run the next
        ' command.
        dr.Close()
        fetch_ripprotocolsdet = strallgat
    End Function
    Private Function functoret_netnum(ByVal stripadd As String, ByVal strmaskadd As String) As String
        Dim aarripadd(), aarsubmaddr(), aarfunreti(3) As String
        Dim i As Integer
        Dim strretstr As String = ""
        aarripadd = Split(stripadd, ".")
        aarsubmaddr = Split(strmaskadd, ".")
        ' The address must split into exactly four parts, or the function returns "". The mask is
        ' indexed with the same positions 0 to 3, so it is expected to have four parts as well.
        If UBound(aarripadd) = 3 Then
            For i = 0 To UBound(aarripadd)
                ' CLng turns each octet into a number so that And works as a bitwise AND. For
                ' example, 172 And 240 = 160. The result is stored back as text in the String
                ' array.
                aarfunreti(i) = CLng(aarripadd(i)) And CLng(aarsubmaddr(i))
            Next
            strretstr = aarfunreti(0) & "." & aarfunreti(1) & "." & aarfunreti(2) & "." & aarfunreti(3)
        End If
        functoret_netnum = strretstr
    End Function

    ''' <summary>
    ''' Looks up the current device's row in the device table by deviceused and returns the first
    ''' column of the first match. All four fetch functions use it to build their ref filter.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        ' Get index of current device
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' OleDb matches the ? placeholder by position, so this single AddWithValue fills the only
        ' parameter in the query.
        cmd.Parameters.AddWithValue("?", deviceused)
        dr = cmd.ExecuteReader()
        ' If no device row matches, the function result is never assigned and the Integer default
        ' 0 is returned, so the callers then filter on ref=0. When several rows match, only the
        ' first one read is used.
        If dr.HasRows Then
            dr.Read()
            functoret_devindex = dr(0)
        End If
        dr.Close()
    End Function

    ''' <summary>
    ''' EIGRP counterpart of the RIP fetch. It reads named ip and mask columns from the table in
    ''' eiiptbl for protocol 'e', with the same removal of consecutive duplicates.
    ''' </summary>
    Private Function fetch_networklist_foreigrp() As String
        Dim strallgat As String = ""
        Dim strtmpnetaddstp, strtmpnetaddedp, strget As String
        strtmpnetaddedp = ""
        strtmpnetaddstp = ""
        Dim inttmpdevindex As Integer
        Dim dr As OleDbDataReader
        inttmpdevindex = functoret_devindex()
        ' Naming the columns lets the reader use positions 0 and 1 for address and mask.
        Dim cmd As New OleDbCommand("select ip,mask from " & eiiptbl & " where ref=" & inttmpdevindex & " and nw_protocol='e'", con)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            strget = functoret_netnum(dr(0), dr(1))
            If strget <> strtmpnetaddedp Then
                strallgat = strallgat & strget & vbCrLf
            End If
            strtmpnetaddedp = strget
        Loop
        dr.Close()
        fetch_networklist_foreigrp = strallgat
    End Function

    ''' <summary>
    ''' OSPF counterpart. It reads ip and mask from the table in osiptbl for protocol 'o' and
    ''' returns "" when nothing matches.
    ''' </summary>
    Private Function fetch_networklist_forospf() As String
        Dim strallgat As String = ""
        Dim strtmpnetaddstp, strtmpnetaddedp, strget As String
        strtmpnetaddedp = ""
        strtmpnetaddstp = ""
        Dim inttmpdevindex As Integer
        Dim dr As OleDbDataReader
        inttmpdevindex = functoret_devindex()
        Dim cmd As New OleDbCommand("select ip,mask from " & osiptbl & " where ref=" & inttmpdevindex & " and nw_protocol='o'", con)
        dr = cmd.ExecuteReader()
        ' Network numbers are appended in reader order, and a result equal to the one just before
        ' it is skipped.
        Do While dr.Read()
            strget = functoret_netnum(dr(0), dr(1))
            If strget <> strtmpnetaddedp Then
                strallgat = strallgat & strget & vbCrLf
            End If
            strtmpnetaddedp = strget
        Loop
        dr.Close()
        fetch_networklist_forospf = strallgat
    End Function

    ''' <summary>
    ''' BGP counterpart. It reads the ip_add and mask_add columns from the table in bgpiptbl for
    ''' protocol 'b'.
    ''' </summary>
    Private Function fetch_networklist_forbgp() As String
        Dim strallgat As String = ""
        Dim strtmpnetaddstp, strtmpnetaddedp, strget As String
        strtmpnetaddedp = ""
        strtmpnetaddstp = ""
        Dim inttmpdevindex As Integer
        Dim dr As OleDbDataReader
        inttmpdevindex = functoret_devindex()
        Dim cmd As New OleDbCommand("select ip_add,mask_add from " & bgpiptbl & " where ref=" & inttmpdevindex & " and nw_protocol='b'", con)
        dr = cmd.ExecuteReader()
        ' The loop reads address and mask from positions 0 and 1, in the order given in the select
        ' list above.
        Do While dr.Read()
            strget = functoret_netnum(dr(0), dr(1))
            If strget <> strtmpnetaddedp Then
                strallgat = strallgat & strget & vbCrLf
            End If
            strtmpnetaddedp = strget
        Loop
        dr.Close()
        fetch_networklist_forbgp = strallgat
    End Function
    ''' <summary>
    ''' Controls closing by the user. While blnbutendis is True (the editor is open), the close is
    ''' cancelled. Otherwise the shared blnisfrunning flag is cleared and the form closes.
    ''' </summary>
    Private Sub frmdynamicrouting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim blncancel As Boolean
        blncancel = e.Cancel
        ' Closes with any other reason, such as application shutdown, skip this check and are
        ' never cancelled here.
        If e.CloseReason = CloseReason.UserClosing Then
            ' When the flag is False, the close goes ahead and blnisfrunning is set to False. The
            ' local blncancel is not written back to e.Cancel on this path, so the form closes.
            If blnbutendis = False Then
                If Not blnbutendis Then
                    blnisfrunning = False
                    blncancel = False
                End If
            Else
                ' Cancels the close so that the form stays open while the editor is open.
                blncancel = True
                e.Cancel = blncancel
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the initial grid with the same branches as the Activated handler.
    ''' </summary>
    Private Sub frmdynamicrouting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strexdat As String
        ' strprotsel is set only by the edit button, which cannot run before Load, so it still
        ' holds its initial empty string here and the final Else branch builds the default grid.
        If strprotsel = "RIP" Then
            strexdat = fetch_ripprotocolsdet()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP" & vbCrLf & "RIP Version" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        ElseIf strprotsel = "EIGRP" Then
            ' The EIGRP path matches the one in the Activated handler, so any change to the row
            ' layout must be made in both handlers.
            strexdat = fetch_networklist_foreigrp()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "EIGRP" & vbCrLf & "Autonomous Sys Number" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        ElseIf strprotsel = "OSPF" Then
            strexdat = fetch_networklist_forospf()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "OSPF" & vbCrLf & "Process ID" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        ElseIf strprotsel = "BGP" Then
            strexdat = fetch_networklist_forbgp()
            If strexdat <> "" Then
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "BGP" & vbCrLf & "Autonomous Sys Number" & vbCrLf & "Network" & vbCrLf & "Passive Interface"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Enabled" & vbCrLf & versno & vbCrLf & strexdat & vbCrLf & "None"
                dgdynamicrouting.Rows.Item(0).Height = dgdynamicrouting.RowTemplate.Height
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            Else
                dgdynamicrouting.Rows.Clear()
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
                dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
                dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
                dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
                dgdynamicrouting.Rows.Add()
                dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
                dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
            End If
        Else
            ' Default four-row layout, all Disabled, in the order RIP, EIGRP, OSPF, BGP.
            dgdynamicrouting.Rows.Clear()
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(0).Cells(0).Value = "RIP"
            dgdynamicrouting.Rows.Item(0).Cells(1).Value = "Disabled"
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(1).Cells(0).Value = "EIGRP"
            dgdynamicrouting.Rows.Item(1).Cells(1).Value = "Disabled"
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(2).Cells(0).Value = "OSPF"
            dgdynamicrouting.Rows.Item(2).Cells(1).Value = "Disabled"
            dgdynamicrouting.Rows.Add()
            dgdynamicrouting.Rows.Item(3).Cells(0).Value = "BGP"
            dgdynamicrouting.Rows.Item(3).Cells(1).Value = "Disabled"
        End If
    End Sub

    ''' <summary>
    ''' Closing goes through FormClosing, which cancels it while blnbutendis is True. The button
    ''' itself is disabled during that time.
    ''' </summary>
    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        Me.Close()
    End Sub
End Class
