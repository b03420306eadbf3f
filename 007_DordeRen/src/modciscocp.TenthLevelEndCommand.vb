' Checks the tenth typed word of a command against rows read over the shared connection. The first
' routine walks the rows and uses each row's flags and the number of typed words to mark the
' command incomplete, found or finished. On a finished match it moves to the new prompt and clears
' interface state. The second routine reads one row, gathers its argument values into rvbles and
' passes them to an interface or device routine chosen by the prompt in force before it switches
' to prompttemp.
Imports System.Data.OleDb

Partial Module modciscocp

    Private Sub checkthecondwhen_iiszero_fortenthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim cmdad As OleDbCommand
        Dim rdrpar As OleDbDataReader
        cmdad = New OleDbCommand(strsql, con)
        rdrpar = cmdad.ExecuteReader()

        While rdrpar.Read

            ' Each row's column 1 is checked against the tenth typed word at index 9, and rows
            ' that fail syntaxtblecheck are skipped.
            cmd = rdrpar(1)
            cmdval = cmdtypedsplit(9)
            If syntaxtblecheck(cmd, cmdval) Then
                cmdstatus = True
                If rdrpar(7) = True And UBound(cmdtypedsplit) <= 9 Then
                    cmdstatus = True
                    incompcmd = True
                    Exit While
                ElseIf rdrpar(7) = False And UBound(cmdtypedsplit) >= 10 Then
                    Exit While
                ElseIf rdrpar(7) = False And UBound(cmdtypedsplit) = 9 And rdrpar(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(rdrpar.Item(8)), "", rdrpar.Item(8))

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For q As Integer = 1 To 12
                            ifacetype_range(q) = "nill"
                        Next
                    End If
                    Exit While
                ElseIf rdrpar(7) = True And UBound(cmdtypedsplit) > 9 Then
                    cmdfnd = True

                ElseIf rdrpar(2) = True And UBound(cmdtypedsplit) = 9 Then
                    incompcmd = False
                    cmdfnd = True
                    ' Narrows the same query to this row's tbl_index, taken from column 0, for the
                    ' incomplete-command check.
                    checkfor_incompcommand_intenthlevel(strsql & " and tblsublabcmds9.tbl_index = " & CStr(rdrpar(0)), prompttemp)

                    Exit While
                End If
            End If
        End While
        rdrpar.Close()

    End Sub

    Private Sub condtocheck_endcommand(ByVal strsql As String, ByVal prompttemp As String, ByVal con_query As String)
        Dim cmdad As OleDbCommand
        Dim rdrpar As OleDbDataReader
        Dim i As Integer
        Dim j As Integer
        Dim uB_rv As Integer = 0

        cmdad = New OleDbCommand(strsql, con)
        rdrpar = cmdad.ExecuteReader()
        rdrpar.Read()
        If rdrpar.HasRows = True Then
            incompcmd = False

            If rdrpar(2) = True Then
                uB_rv = rdrpar(3)
                ReDim rvbles(uB_rv - 1)
                i = 4
                j = 0
                ' Columns 4 to 6 fill the first slots, then one more slot takes column 11 and the
                ' loop stops. For uB_rv = 5, the array gets columns 4, 5, 6 and 11, and slot 4
                ' stays unset.
                For p As Integer = 0 To uB_rv - 1
                    If i > 6 Then
                        rvbles(j) = rdrpar(11)
                        Exit For
                    Else
                        rvbles(j) = rdrpar(i)
                        j = j + 1
                        i = i + 1
                    End If

                Next

                ' prompt still holds the previous mode here, because it is replaced by prompttemp
                ' only afterwards.
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, con_query)
                Else
                    ConfigureDevice(rvbles, con_query)
                End If
            End If
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If
            ' The twelve range slots are cleared unless the new mode is an interface range.
            If prompt <> "(config-if-range)#" Then
                For q As Integer = 1 To 12
                    ifacetype_range(q) = "nill"
                Next
            End If
        End If
        rdrpar.Close()
    End Sub

End Module
