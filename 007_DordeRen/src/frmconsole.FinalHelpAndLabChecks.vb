' Handles three jobs for the console form: command help at the eighth and ninth levels of a
' command tree, opening the frmciscocp form once the device's access settings are stored, and
' grading a lab when the form is cancelled. The tree is held in tblsublabcmds through
' tblsublabcmds9, one table per word position, and each level's ref points at a tbl_index of the
' level above. The lookups share form state: con, the typed words in cmds, the resolved indexes in
' tblind, cmdlevel, cmdfnd1 and the help text in supcmds. The eighth-level placeholder check calls
' the ninth-level prefix check, and that falls back to the ninth-level placeholder check when no
' prefix matches. Cancelling runs condto_check_usercommands, which calls checkfor_corans and then
' update_labanswerstable before the form closes.
Imports System.Data.OleDb
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resolves the eighth typed word (cmds(7)) against tblsublabcmds7 rows whose command starts
    ''' with "&lt;", limited to the path already fixed in tblind(0) to tblind(6) for the device in
    ''' dev_used_ind. Rows are tested in command order with syntaxtblecheck, and only the first
    ''' accepted row is used.
    ''' </summary>
    Private Sub anglebrac_checkin_eighthlevel()
        Dim hlpst = "<%"
        ' The nested IN subqueries walk the parent chain. Each level's ref must equal a tbl_index
        ' of the level above that matches the stored tblind value, down to the root table, whose
        ' ref must be the device index. With no wildcard in a tblind value, each LIKE acts as an
        ' equality test.
        Dim cmdeighth1 As New OleDb.OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & hlpst & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command", con)
        Dim cmd18 As String
        Dim drcmdeighth1 As OleDb.OleDbDataReader = cmdeighth1.ExecuteReader()
        While drcmdeighth1.Read
            ' Column 1 is the command text, column 0 its tbl_index, and column 7 a flag that must
            ' be True before this code looks at the next table.
            cmd18 = drcmdeighth1.Item(1)
            Dim drsup18 As OleDb.OleDbDataReader = Nothing
            Dim ctest18 As String = cmds(7)
            If syntaxtblecheck(cmd18, ctest18) = True Then
                cmdfnd1 = True
                ' A cmdlevel above 7 means more words follow. tblind(7) is set first because the
                ' ninth-level queries filter on it, and cmdfnd1 is reset so that the ninth-level
                ' lookup decides the outcome.
                If drcmdeighth1.Item(7) = True And cmdlevel > 7 Then
                    tblind(7) = drcmdeighth1.Item(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inninethlevel()

                End If
                ' The eighth word is the last one typed, so the children of the matched row become
                ' the help text.
                If drcmdeighth1.Item(7) = True And cmdlevel = 7 Then
                    tblind(7) = drcmdeighth1.Item(0)
                    cmdfnd1 = True
                    ' Reads the whole of tblsublabcmds8 and keeps only rows whose ref equals
                    ' tblind(7). supcmds is cleared first so that only this level's entries
                    ' remain.
                    Dim cmdnine1 As New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds8 order by tblsublabcmds8.command ", con)
                    Dim drcmdnine1 As OleDb.OleDbDataReader = cmdnine1.ExecuteReader()
                    supcmds = ""
                    While drcmdnine1.Read
                        If drcmdnine1.Item(1) = tblind(7) Then
                            Dim cmdin As String = drcmdnine1.Item(0)
                            Dim hlpin As String = IIf(IsDBNull(drcmdnine1.Item(2)), "", drcmdnine1.Item(2))
                            ' The end_cmd row is shown in the help list as "carriage return".
                            If cmdin = "end_cmd" Then
                                cmdin = "carriage return"

                            End If
                            ' Each entry goes on a new line with its name padded to 40 characters.
                            ' For example, "shutdown" (8 characters) gets 32 spaces, so its
                            ' description starts at character 41. A name longer than 40 characters
                            ' gives Space a negative count, and Space throws.
                            supcmds = supcmds & vbCrLf & cmdin & Space(40 - Len(cmdin)) & hlpin

                        End If
                    End While

                    drcmdnine1.Close()
                End If
                ' Leaves after the first accepted row even when neither branch ran. In that case
                ' cmdfnd1 stays True.
                Exit While
            End If
        End While
        drcmdeighth1.Close()
    End Sub
    ''' <summary>
    ''' Matches the ninth typed word (cmds(8)) as a prefix of tblsublabcmds8 commands under the
    ''' chain in tblind(0) to tblind(7). An exact single match is resolved, no match falls back to
    ''' the placeholder check, and two or more matches change nothing.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inninethlevel()

        ' Turns the typed word into a prefix pattern. For example, "sh" becomes "sh%" and matches
        ' every command that begins with "sh". The pattern is passed as a parameter.
        Dim hlpstnine = cmds(8) & "%"
        Dim cmdninecuriscocpount As String = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command"
        Dim drninelevelcounturicp As OleDb.OleDbDataReader
        Dim cmdnineciscocp As New OleDb.OleDbCommand(cmdninecuriscocpount, con)
        cmdnineciscocp.Parameters.AddWithValue("?", hlpstnine)
        drninelevelcounturicp = cmdnineciscocp.ExecuteReader()
        ' This first pass only counts rows. The reader is forward-only, so the single-match case
        ' has to run the query again to read its row.
        Dim rcountnineciscocp As Integer
        While drninelevelcounturicp.Read
            rcountnineciscocp = rcountnineciscocp + 1
        End While
        drninelevelcounturicp.Close()

        Dim drsup119 As OleDb.OleDbDataReader = Nothing
        ' With no prefix match, the word may fill a placeholder such as an argument, so the
        ' angle-bracket check is tried instead.
        If rcountnineciscocp = 0 Then

            anglebrac_checkin_ninethlevel()

            Exit Sub
        ElseIf rcountnineciscocp < 2 Then

            If rcountnineciscocp = 1 Then
                Dim cmdnine As New OleDb.OleDbCommand(cmdninecuriscocpount, con)
                cmdnine.Parameters.AddWithValue("?", hlpstnine)

                drninelevelcounturicp = cmdnine.ExecuteReader()
                drninelevelcounturicp.Read()
                Dim cmdnin = drninelevelcounturicp.Item(1)
                ' scmds(8) gets the full stored command, so an abbreviation is replaced by the
                ' whole word. tblind(8) gets the row index used to filter tblsublabcmds9.
                scmds(8) = cmdnin
                tblind(8) = drninelevelcounturicp.Item(0)

                ' The flag is False and this is the last word, so the command counts as found with
                ' no deeper level.
                If drninelevelcounturicp.Item(7) = False And cmdlevel = 8 Then
                    cmdfnd1 = True
                ElseIf drninelevelcounturicp.Item(7) = True And cmdlevel = 8 Then


                    ' The flag is True and this is the last word, so the matching tblsublabcmds9
                    ' children are listed in the same 40-column layout.
                    cmdfnd1 = True
                    supcmds = ""

                    Dim cmdten1 As New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds9 order by tblsublabcmds9.command ", con)
                    Dim drcmdten1 As OleDb.OleDbDataReader = cmdten1.ExecuteReader()
                    While drcmdten1.Read
                        If drcmdten1.Item(1) = tblind(8) Then
                            Dim cmdin As String = drcmdten1.Item(0)
                            Dim hlpin As String = IIf(IsDBNull(drcmdten1.Item(2)), "", drcmdten1.Item(2))
                            If cmdin = "end_cmd" Then
                                cmdin = "carriage return"

                            End If
                            supcmds = supcmds & vbCrLf & cmdin & Space(40 - Len(cmdin)) & hlpin

                        End If
                    End While

                    drcmdten1.Close()
                ElseIf drninelevelcounturicp.Item(7) = False And cmdlevel > 8 Then

                End If

                drninelevelcounturicp.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Placeholder fallback for the ninth word: takes the first tblsublabcmds8 row starting with
    ''' "&lt;" that syntaxtblecheck accepts. It builds help only when that word is the last one
    ''' typed and the row's flag is True.
    ''' </summary>
    Private Sub anglebrac_checkin_ninethlevel()

        Dim hlpst = "<%"


        ' Uses the same parent chain as the prefix query, extended by the tblind(7) level.
        Dim cmdninecuriscocpount As New OleDb.OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & hlpst & "' and ref in (SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in ( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command ", con)
        Dim drninelevelcounturicp As OleDb.OleDbDataReader = cmdninecuriscocpount.ExecuteReader()
        Dim cmdsnine As String
        While drninelevelcounturicp.Read
            cmdsnine = drninelevelcounturicp.Item(1)
            Dim drsup9 As OleDb.OleDbDataReader

            Dim ctest9 As String = cmds(8)
            ' Any accepted row sets cmdfnd1 True, even when no help list is built afterwards.
            If syntaxtblecheck(cmdsnine, ctest9) = True Then
                cmdfnd1 = True

                ' tblind(8) is recorded only in this branch, before it filters the tblsublabcmds9
                ' rows.
                If drninelevelcounturicp.Item(7) = True And cmdlevel = 8 Then
                    tblind(8) = drninelevelcounturicp.Item(0)
                    cmdfnd1 = True
                    supcmds = ""

                    Dim cmdten1 As New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds9 order by tblsublabcmds9.command ", con)
                    Dim drcmdten1 As OleDb.OleDbDataReader = cmdten1.ExecuteReader()
                    While drcmdten1.Read
                        If drcmdten1.Item(1) = tblind(8) Then
                            Dim cmdin As String = drcmdten1.Item(0)
                            Dim hlpin As String = IIf(IsDBNull(drcmdten1.Item(2)), "", drcmdten1.Item(2))
                            If cmdin = "end_cmd" Then
                                cmdin = "carriage return"

                            End If
                            supcmds = supcmds & vbCrLf & cmdin & Space(40 - Len(cmdin)) & hlpin

                        End If
                    End While

                    drcmdten1.Close()
                    ' This exit and the one below both end the scan after the first accepted row.
                    Exit While

                ElseIf drninelevelcounturicp.Item(7) = False And cmdlevel > 8 Then


                End If
                Exit While

            End If

        End While
        drninelevelcounturicp.Close()
    End Sub
    ''' <summary>
    ''' Opens frmciscocp only if the device has a stored access row with a user name and all five
    ''' service flags True, and at least one usable interface IP. Otherwise it shows a message and
    ''' returns focus to the console.
    ''' </summary>
    Private Sub butrunciscocp_Click(sender As System.Object, e As System.EventArgs) Handles butrunciscocp.Click
        Dim drselectradevtblvar As OleDb.OleDbDataReader
        ' rdevtble names the device table. Column 0 of the matched row is the device number used
        ' by aaaservtbl and riptbl, and it stays 0 when the device name is not found.
        Dim cmdforselectradevtblvar As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdforselectradevtblvar.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdevi As Integer
        drselectradevtblvar = cmdforselectradevtblvar.ExecuteReader()
        If drselectradevtblvar.HasRows = True Then
            drselectradevtblvar.Read()
            rdevi = drselectradevtblvar.Item(0)
        End If
        drselectradevtblvar.Close()
        Dim drselectaaaservtblvar As OleDb.OleDbDataReader
        Dim cmdforselectaaaservtblvar As New OleDb.OleDbCommand("select user_name,user_pass,previlege,httpserv,httpsecserv,telnetinput,telnetinputssh,httpauthen from aaaservtbl where dev_no=" & rdevi, con)
        drselectaaaservtblvar = cmdforselectaaaservtblvar.ExecuteReader()
        Dim usnme As String
        Dim usspas As String
        Dim pleve As Integer
        Dim ahttp As Boolean
        Dim aaaen As Boolean
        Dim atents As Boolean
        Dim atensh As Boolean
        Dim ahttpse As Boolean
        ' With no aaaservtbl row for the device, the Else branch reports that basic configuration
        ' is required.
        If drselectaaaservtblvar.HasRows Then
            drselectaaaservtblvar.Read()
            ' IIf evaluates both branches and returns an Object. DBNull becomes "" for text and 0
            ' for the privilege, while the five flags are read without a null check.
            usnme = IIf(IsDBNull(drselectaaaservtblvar.Item(0)), "", drselectaaaservtblvar.Item(0))
            usspas = IIf(IsDBNull(drselectaaaservtblvar.Item(1)), "", drselectaaaservtblvar.Item(1))
            pleve = IIf(IsDBNull(drselectaaaservtblvar.Item(2)), 0, drselectaaaservtblvar.Item(2))
            ahttp = drselectaaaservtblvar.Item(3)
            ahttpse = drselectaaaservtblvar.Item(4)
            atents = drselectaaaservtblvar.Item(5)
            atensh = drselectaaaservtblvar.Item(6)
            aaaen = drselectaaaservtblvar.Item(7)
            ' The reader is closed here, before the IP query, which is also why the Else branch
            ' closes it separately.
            drselectaaaservtblvar.Close()

            ' The checks run in a fixed order, and the first one that fails shows its message and
            ' exits. The IP lookup is reached only when the user name is non-empty and every flag
            ' is True.
            If usnme = "" Then
                MsgBox("User with privilege level is not created")
                Me.txtconsole.Focus()
                Exit Sub
            ElseIf ahttpse = False Then
                MsgBox("Router's http server is not enabled")
                Me.txtconsole.Focus()
                Exit Sub
            ElseIf ahttp = False Then
                MsgBox("Router's http server is not enabled")
                Me.txtconsole.Focus()
                Exit Sub
            ElseIf aaaen = False Then
                MsgBox("Router's http server is not enabled")
                Me.txtconsole.Focus()
                Exit Sub

            ElseIf atents = False Then
                MsgBox("Telnet is not configured for router")
                Me.txtconsole.Focus()
                Exit Sub
            ElseIf atensh = False Then
                MsgBox("SSH is not configured for router")
                Me.txtconsole.Focus()
                Exit Sub
            End If
            Dim drip As OleDbDataReader
            Dim cmdip As OleDbCommand
            Dim ripaddress As String = ""
            ' Each riptbl row with ref equal to the device number is an interface address, and
            ' "UA" or an empty value means none is set.
            cmdip = New OleDbCommand("select ip from " & riptbl & " where ref=" & rdevi, con)
            drip = cmdip.ExecuteReader
            If drip.HasRows Then

                ' Stops at the first row that is neither "UA" nor empty. If no row qualifies,
                ' ripaddress keeps the last row's value, and the check below fails.
                While drip.Read
                    ripaddress = drip.Item(0)
                    If ripaddress <> "UA" And ripaddress <> "" Then
                        Exit While

                    End If

                End While
            End If
            drip.Close()
            If ripaddress <> "UA" And ripaddress <> "" Then
                ' The new form is shown before this one is disposed.
                Dim cfform As New frmciscocp
                cfform.Show()
                Me.Dispose()

            Else
                MsgBox("Configure the IP address of the device for atleast any one interface")
            End If

        Else
            drselectaaaservtblvar.Close()
            MsgBox("Calranex CP require the some basic configuration in order to connect to the router and manage it. ")
            Me.txtconsole.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The lab is graded before the form closes, so answers typed in this session are recorded.
    ''' </summary>
    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        condto_check_usercommands()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Marks each expected answer for the current lab and device that appears as a whole line in
    ''' the console output strconsoleres1. The lab counts as passed only when every expected row
    ''' matched in this run and the database agrees.
    ''' </summary>
    Private Sub condto_check_usercommands()
        Dim drchecklabdemounsanswerunanswer As OleDb.OleDbDataReader = Nothing
        Dim searchstr As String
        Dim supcorans() As String
        Dim cfound As Boolean
        Dim corstr As String
        Dim i As Integer = 0
        Dim locunans As Integer = 0

        ' gintlabind is written into the SQL text, and the device name is passed as a parameter.
        ' Each returned row is one expected answer.
        Dim cmdchecklabdemounsanswerunanswer As New OleDb.OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdchecklabdemounsanswerunanswer.Parameters.AddWithValue("?", If(deviceused, ""))
        drchecklabdemounsanswerunanswer = cmdchecklabdemounsanswerunanswer.ExecuteReader
        Dim rowcount As Integer
        While drchecklabdemounsanswerunanswer.Read
            cfound = False
            corstr = drchecklabdemounsanswerunanswer.Item(3)
            ' The expected line is columns 1, 6 and 3 joined with no separator. A console line
            ' matches only if, after Trim, it equals that text ignoring case.
            searchstr = CStr(drchecklabdemounsanswerunanswer.Item(1)) & CStr(drchecklabdemounsanswerunanswer.Item(6)) & corstr
            ' The output is split only on CR+LF pairs, so a line ending in a bare LF stays joined
            ' to the next line.
            supcorans = Split(strconsoleres1, vbCrLf, , CompareMethod.Binary)
            For i = 0 To UBound(supcorans)
                Dim testuans As String = supcorans(i)
                testuans = Trim(testuans)
                If UCase(searchstr) = UCase(testuans) Then
                    cfound = True

                    ' The row is matched by its corans value. userans is never cleared here, so
                    ' marks from earlier runs remain in the table.
                    Dim cmdupdatelab As New OleDb.OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdupdatelab.Parameters.AddWithValue("?", If(deviceused, ""))
                    cmdupdatelab.Parameters.AddWithValue("?", corstr)
                    Dim rupdate As Integer
                    rupdate = cmdupdatelab.ExecuteNonQuery
                    locunans = locunans + 1
                    ' Exit For ensures a row is counted at most once, even if its line appears
                    ' several times.
                    Exit For
                End If


            Next
            rowcount = rowcount + 1
        End While

        drchecklabdemounsanswerunanswer.Close()

        ' rowcount equal to locunans means every expected row matched in this run, for example 3
        ' rows with 3 matches. With 3 rows and 2 matches nothing is recorded. With no rows, cfound
        ' stays False and nothing is recorded.
        If cfound = True And rowcount = locunans Then
            Dim fullfilled As Boolean = checkfor_corans()
            If fullfilled = True Then
                update_labanswerstable()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records lab success once for the current lab and device. gblnlabsuccess is set only when the
    ''' stored labsuccess is not already True.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim drcheklabanswerstable As OleDb.OleDbDataReader
        Dim cmdcheklabanswerstable As New OleDb.OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdcheklabanswerstable.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim labsucess As Boolean
        drcheklabanswerstable = cmdcheklabanswerstable.ExecuteReader()
        ' If there is no answers row, labsucess stays False. The update then still runs but
        ' matches no row.
        If drcheklabanswerstable.HasRows Then
            drcheklabanswerstable.Read()
            labsucess = drcheklabanswerstable.Item(0)
        End If
        drcheklabanswerstable.Close()
        If labsucess = False Then
            gblnlabsuccess = True
            ' In Jet SQL, yes is a boolean true literal.
            Dim cmdupdatelabanswerstable As New OleDb.OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupdatelabanswerstable.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim rupdatelabanswerstable As Integer = cmdupdatelabanswerstable.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when every expected answer row for the lab and device has userans set. It
    ''' compares a total count with a count of marked rows.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmdchecklabfullfillment As New OleDb.OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdchecklabfullfillment.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim drchecklabfullfillment As OleDb.OleDbDataReader = cmdchecklabfullfillment.ExecuteReader()
        Dim totalanswer As Integer
        drchecklabfullfillment.Read()
        totalanswer = drchecklabfullfillment.Item(0)
        drchecklabfullfillment.Close()
        Dim cmdchecklabfullfillmenttwo As New OleDb.OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmdchecklabfullfillmenttwo.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim drchecklabfullfillmenttwo As OleDb.OleDbDataReader = cmdchecklabfullfillmenttwo.ExecuteReader()
        Dim userans As Integer
        drchecklabfullfillmenttwo.Read()
        userans = drchecklabfullfillmenttwo.Item(0)
        drchecklabfullfillmenttwo.Close()
        ' For example, 4 rows with 4 marked gives True, and 4 rows with 3 marked gives False. With
        ' no rows, both counts are 0, so the result is True.
        If totalanswer = userans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    ''' <summary>
    ''' Inserts an aaaservtbl row for the current device with a fixed user name and password and all
    ''' five flags True. This is the row whose presence and flags butrunciscocp_Click checks.
    ''' </summary>
    Private Sub procto_insertaaatable()
        Dim drselectradevtblvar As OleDb.OleDbDataReader
        Dim usn As String = "ciscocp"
        Dim pas As String = "calranex"
        Dim cmdforselectradevtblvar As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdforselectradevtblvar.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdevi As Integer
        drselectradevtblvar = cmdforselectradevtblvar.ExecuteReader()
        If drselectradevtblvar.HasRows = True Then
            drselectradevtblvar.Read()
            rdevi = drselectradevtblvar.Item(0)
        End If
        drselectradevtblvar.Close()
        Dim pri As Integer
        ' pri is never assigned, so the privilege column gets 0. Each True is turned into the text
        ' True by concatenation, and the SQL reads that as a boolean literal.
        Dim update As New OleDb.OleDbCommand("insert into aaaservtbl (dev_no,user_name,user_pass,previlege,httpserv,httpsecserv,telnetinput,telnetinputssh,httpauthen)values(" & rdevi & ",'" & usn & "','" & pas & "'," & pri & "," & True & "," & True & "," & True & "," & True & "," & True & ")", con)
        update.ExecuteNonQuery()

    End Sub
    Private Sub panelnetdgm_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles panelnetdgm.MouseDown
    End Sub
End Class
