Imports System.Data.OleDb

Partial Module modciscocp


    '********************************************************************************************************************
    'Procedure to check the condition when i is =0 and j=9 ,it used while the definite command is typed in because the value of i is made 0 when def command is typed in
    'otherwise change the if...condition to the condtion specific to level 9 i.e where the value of j is not equal to i
    '*******************************************************************************************************
    Private Sub checkthecondwhen_iiszero_fortenthlevel(ByVal strsql As String, ByVal prompttemp As String)

        Dim cmd_objNxt As OleDbCommand
        Dim rst_objNext As OleDbDataReader
        Dim con_query As String = "end_cmd"
        Dim strquery As String = ""
        Dim i As Integer = 0

        cmd_objNxt = New OleDbCommand(strsql, con)

        rst_objNext = cmd_objNxt.ExecuteReader()
        While rst_objNext.Read()
            cmd = rst_objNext(1)

            cmdval = cmdtypedsplit(9)

            If syntaxtblecheck(cmd, cmdval) Then
                cmdstatus = True

                ' Column 7 true means the stored command expects more words. With only ten words
                ' typed (index 9 is the last), the command is marked incomplete.
                If rst_objNext(7) = True And UBound(cmdtypedsplit) <= 9 Then
                    cmdstatus = True
                    incompcmd = True

                    Exit While

                ElseIf rst_objNext(7) = False And UBound(cmdtypedsplit) >= 10 Then

                    Exit While


                ElseIf rst_objNext(7) = False And UBound(cmdtypedsplit) = 9 And rst_objNext(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    ' A null response column becomes an empty string, so response is never DBNull.
                    response = IIf(IsDBNull(rst_objNext(8)) = True, "", rst_objNext(8))

                    ' The interface type is kept only in interface, line and subinterface modes.
                    ' Every other mode clears it to "nill".
                    If (prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#") Then
                        ifacetype = "nill"
                    End If

                    If prompt <> "(config-if-range)#" Then

                        ' This writes indexes 1 to 12, so ifacetype_range must already be sized to
                        ' at least 12. Index 0 is left untouched.
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"

                        Next
                    End If

                    Exit While
                ElseIf (rst_objNext(7) = True And UBound(cmdtypedsplit) > 9) Then
                    cmdfnd = True


                End If


                ' Rows flagged incomp_cmd fall through the branch above and are handed off here.
                If (rst_objNext(2) = True And UBound(cmdtypedsplit) = 9) Then '' if e command is incomp_command, then cmdfnd will be true in checkfor_incompcommand_intenthlevel procedure
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_intenthlevel(strsql & " and tblsublabcmds9.tbl_index = " & CStr(rst_objNext(0)), prompttemp) 'after separating incomplete command then another function will be called 

                    Exit While

                End If
            End If

        End While
        rst_objNext.Close()

    End Sub
    '*****************************************************************************************************************
    'Procedure for checking incomp_command in level>1 
    '******************************************************************************************************************
    Private Sub condtocheck_endcommand(ByVal strsql As String, ByVal prompttemp As String, ByVal con_query As String)


        Dim cmd_objNxt As OleDbCommand
        Dim rst_objNext As OleDbDataReader
        Dim len_varray As Integer
        Dim j As Integer
        Dim i As Integer = 0
        cmd_objNxt = New OleDbCommand(strsql, con)

        rst_objNext = cmd_objNxt.ExecuteReader()

        ' Only the first matching row is used.
        rst_objNext.Read()

        ' With no rows, the prompt, incompcmd and interface state keep their previous values.
        If rst_objNext.HasRows Then          '****if conditions get satisfied***********
            incompcmd = False
            If rst_objNext(2) = True Then             ''incomp_cmd=true, then bind the command in bind_varable table
                i = rst_objNext(3)
                ReDim rvbles(i - 1)
                len_varray = 4
                j = 0
                For i = 0 To i - 1
                    If len_varray > 6 Then
                        rvbles(j) = rst_objNext(11)
                        Exit For
                    Else
                        rvbles(j) = rst_objNext(len_varray)
                        j = j + 1
                    End If
                    len_varray = len_varray + 1
                Next
                ' This tests the prompt in effect before this command, because the global prompt
                ' is only replaced with prompttemp further down.
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, con_query)
                Else
                    ConfigureDevice(rvbles, con_query) 'pass the values of bind variables to configure subroutine
                End If
            End If


            prompt = prompttemp  'assign current prompt to global prompt

            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"

            End If
            If prompt <> "(config-if-range)#" Then
                For j = 1 To 12

                    ifacetype_range(j) = "nill"

                Next
            End If

        End If
        rst_objNext.Close()

    End Sub ' end procedure for checking incomp_command in level>1 

End Module
