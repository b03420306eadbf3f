Imports System.Data.OleDb
Imports AxAcroPDFLib
Imports Newtonsoft.Json

Partial Module modciscocp

    ''' <summary>
    ''' Handles the sixth typed word (cmdtypedsplit(5)) against the rows returned by strsql.
    ''' tblind(0) to tblind(4) must already hold the indices matched at the earlier levels, because
    ''' the end-command query below joins through all of them.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forsixthlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl6 As New OleDbCommand(strsql, con)
        ' The reader stays open while the nested calls below run their own queries on the same
        ' connection, and it is only closed after the loop.
        dreader = cmsl6.ExecuteReader
        While dreader.Read
            ' cmd and cmdval are module fields, and the deeper-level calls overwrite them, so they
            ' hold this level's values only until such a call.
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(5)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 5 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    ' tblind(5) must be set before the query string is built, since the query
                    ' reads it.
                    tblind(5) = CInt(dreader.Item(0))
                    ' This walks the ref chain from the top table, filtered by dev_used_ind, down
                    ' to tblsublabcmds6. It looks for an "end_cmd" row under this word's index,
                    ' which decides whether the command may stop at this word. With no wildcards,
                    ' each like acts as an exact match.
                    sqlquery = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & endstmt & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) "
                    ' This needs scmds to hold at least six entries, or the indexing throws.
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 6 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 5 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    ' The selected interface is kept only while in interface, line or subinterface
                    ' mode. Any other prompt clears it to "nill".
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    ' The range entries 1 to 12 are cleared unless the prompt is range mode. Entry
                    ' 0 is never touched here.
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 5 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 5 Then
                    incompcmd = False
                    cmdfnd = True
                    Dim noofrvbles As String = dreader.Item(3)
                    ' A count of zero gives an empty array and the loop below does not run.
                    ReDim rvbles(noofrvbles - 1)
                    Dim count As Integer = 4
                    Dim a As Integer = 0
                    ' Values come from columns 4, 5 and 6 in order, and a fourth value comes from
                    ' column 11. For example, a count of 4 gives rvbles = {Item(4), Item(5),
                    ' Item(6), Item(11)}.
                    For j = 0 To noofrvbles - 1
                        If count > 6 Then
                            rvbles(a) = dreader.Item(11)
                            Exit For
                        Else
                            rvbles(a) = dreader.Item(count)
                            a = a + 1
                            count = count + 1
                        End If
                    Next
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                    ' Interface and subinterface settings go to add_int_details unless
                    ' dev_used_ind is 2. Every other case is applied through ConfigureDevice.
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, errorstring)
                    Else
                        ConfigureDevice(rvbles, errorstring)
                    End If
                    ' The prompt is set to the mode passed in only after the settings have been
                    ' applied.
                    prompt = prompttemp
                    Exit While
                Else
                    ' When the row has a further level, the branch at the top has already exited
                    ' for six or fewer words. So here cmdtypedsplit(6) exists.
                    If dreader.Item(7) = True Then
                        tblind(5) = CInt(dreader.Item(0))
                        checkthecommand_inseventhlevel(cmdtypedsplit(6), prompttemp)
                        If cmdfnd Then Exit While
                    End If
                    If dreader.Item(2) = True And UBound(cmdtypedsplit) = 5 Then
                        incompcmd = False
                        cmdfnd = True
                        checkfor_incompcommand_insixthlevel(strsql, prompttemp)
                        Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Same checks as the sixth level, one word deeper, using cmdtypedsplit(6). tblind(0) to
    ''' tblind(5) must already be filled.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forseventhlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl7 As New OleDbCommand(strsql, con)
        dreader = cmsl7.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(6)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 6 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    tblind(6) = CInt(dreader.Item(0))
                    ' The chain is the same as at the sixth level, extended by tblsublabcmds7 and
                    ' tblind(6).
                    sqlquery = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & endstmt & "' and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "
                    ' This needs scmds to hold at least seven entries.
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 7 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 6 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 6 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 6 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_inseventhlevel(strsql & " and tblsublabcmds6.tbl_index = " & CStr(dreader.Item(0)), prompttemp)
                    Exit While
                Else
                    ' A further level is only reached here with at least eight words, so
                    ' cmdtypedsplit(7) exists.
                    If dreader.Item(7) = True Then
                        tblind(6) = CInt(dreader.Item(0))
                        checkthecommand_ineighthlevel(cmdtypedsplit(7), prompttemp)
                        If cmdfnd Then Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Same checks for the eighth word (cmdtypedsplit(7)). tblind(0) to tblind(6) must already be
    ''' filled.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_foreighthlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl8 As New OleDbCommand(strsql, con)
        dreader = cmsl8.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(7)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 7 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    tblind(7) = CInt(dreader.Item(0))
                    ' The chain is extended by tblsublabcmds8 and tblind(7).
                    sqlquery = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & endstmt & "' and ref in(SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) "
                    ' This needs scmds to hold at least eight entries.
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 8 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 7 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 7 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 7 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_ineigththlevel(strsql & " and tblsublabcmds7.tbl_index = " & CStr(dreader.Item(0)), prompttemp)
                    Exit While
                Else
                    ' A further level is only reached here with at least nine words, so
                    ' cmdtypedsplit(8) exists.
                    If dreader.Item(7) = True Then
                        tblind(7) = CInt(dreader.Item(0))
                        checkthecommand_inninethlevel(cmdtypedsplit(8), prompttemp)
                        If cmdfnd Then Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Same checks for the ninth word (cmdtypedsplit(8)). tblind(0) to tblind(7) must already be
    ''' filled.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forninethlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl9 As New OleDbCommand(strsql, con)
        dreader = cmsl9.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(8)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 8 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    tblind(8) = CInt(dreader.Item(0))
                    ' The chain is extended by tblsublabcmds9 and tblind(8).
                    sqlquery = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like '" & endstmt & "' and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) "
                    ' This needs scmds to hold at least nine entries.
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 9 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 8 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 8 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 8 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_inninethlevel(strsql & " and tblsublabcmds8.tbl_index = " & CStr(dreader.Item(0)), prompttemp)
                    Exit While
                Else
                    ' A further level is only reached here with at least ten words, so
                    ' cmdtypedsplit(9) exists.
                    If dreader.Item(7) = True Then
                        tblind(8) = CInt(dreader.Item(0))
                        checkthecommand_intenthlevel(cmdtypedsplit(9), prompttemp)
                        If cmdfnd Then Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
End Module
