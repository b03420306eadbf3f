' Holds shared state for a simulated network device console and resolves typed command lines
' against command tables in an OLE DB (Jet) database opened by procto_accdatabase. commandcheck1
' is the entry point: a single word is prefix-matched against tblsublabcmds for the current prompt
' and device index, while input containing a space goes through multicmdlevelcheck2, which handles
' a leading "do", normalises the text and matches word by word. Each lookup sorts the input into
' not found, ambiguous (two or more prefix matches) or unique, and records the result in cmdfnd,
' ambcmd, incompcmd and cmdstatus. A unique runnable row sets the new prompt and response and may
' hand its stored arguments to add_int_details or ConfigureDevice; a row flagged incomplete is
' finished by looking up its "end_cmd" row in tblsublabcmds1. The connection must be opened before
' any lookup, and query_rec is rewritten in place, so later steps reuse the escaped pattern.
Imports System.IO
Imports System.Data.OleDb

Partial Module modcon
    Public lab_name As String
    Public net_des As String
    Public rvblestble As String
    Public osdevtble As String
    Public eidevtble As String
    Public bgpdevtbl As String
    Public tbl_nat_dev As String
    Public tbl_nat_inout As String
    Public frdevtble As String
    Public friptble As String
    Public frmaptble As String
    Public ndgmpath As String
    Public expfilepath As String
    Public prompt1 As String
    Public device_cat As String
    Public startpmt As Boolean
    Public query_rec1 As String
    ''' <summary>
    ''' Set by the lookups when two or more table rows start with the typed word; the command is
    ''' then reported as ambiguous rather than run.
    ''' </summary>
    Public ambcmd As Boolean
    ''' <summary>
    ''' Set when the matched row is flagged as needing more input (column 13); cleared again once
    ''' its end_cmd row is found.
    ''' </summary>
    Public incompcmd As Boolean
    ''' <summary>
    ''' Reset to "nill" whenever a command leaves the prompt at something other than interface or
    ''' line configuration.
    ''' </summary>
    Public ifacetype As String
    ''' <summary>
    ''' True once a matched row has been accepted as a runnable command, or when the do-level
    ''' refusal message was produced.
    ''' </summary>
    Public cmdstatus As Boolean
    ''' <summary>
    ''' Text of the last runnable command row (column 3).
    ''' </summary>
    Public rcommand As String
    ''' <summary>
    ''' Words of the current query after escaping and interface normalisation; index 1 feeds the
    ''' second-level lookup.
    ''' </summary>
    Private cmdtypedsplit() As String
    Private cmd As String
    Private cmdval As Object
    Private rvbles() As String
    Public ping_success As Boolean
    Private des_ip As String
    Public conf_Rev As Integer
    Public int_port As String
    Public int_num As String
    Public subint_num As String
    Private ts2 As Integer
    Private ts3 As Integer
    Public prot_used As String
    Private network_num As String
    Private wild_mask As String
    Private area_id As Integer
    Private aut_sysnum As Long
    Public versno As Integer
    Public redist_prot() As String
    Public virt_link_pair() As String
    Public ipaddarr() As String
    Private stripvaddr As String
    Public loopback_int_num As Integer
    Private prflen As Object
    Private strentaddr As String
    Private routmapname As String
    Private cmndvalue1 As String
    Public buffer1 As String
    Public cmdhis() As String
    Public prevdevused As String
    Public outputdisp As Boolean
    Public pass As String
    Public cmds() As String
    Public telnetpass As Boolean
    Public passdisplay As Boolean
    Public linepass As Boolean
    Public passwdlen As Integer
    Public passchr() As String
    Public linepasscheck As Boolean
    Public pas As Integer
    Public userpasscheck As Boolean
    Public moredisp As Boolean
    Public screens As Integer
    Public showdisp() As String
    Public helpdisp As Boolean
    Public ctrlz As Boolean
    Public dev_select As Boolean
    Public showcmd As Boolean
    Public current_configfile As String
    Public prevdev As String
    Public cmd_left As String
    Public cmd_help As String
    Public cont_help1 As Boolean
    Public cmdlevel As Integer
    Public tel_id As Integer
    Public gblnopenexp As Boolean
    Private deviceinfoarr() As String
    Private objread As StreamReader
    Public gblnnetdgmclose As Boolean
    Private source_dev_int() As String
    Private start_dev As String
    Private src_dev As String
    Private all_paths() As String
    Private all_paths_ind() As String
    Private leaset_path_end As Integer
    Private ip_next As String
    Private ip_prev As String
    Private ip_current As String
    Private path() As String
    Private currentip_index As Integer
    Private path_intiindex As Integer
    Private temp_path() As String
    Private path_exists As Boolean
    Private rout_tabl As String
    Private ping_same As Boolean
    Private src_prot As String
    Private nexthop_ip As String
    Private nexthop_mask As String
    Private next_hop_devid As Integer
    Private source_ip As String
    Private pvt_net_dev As String
    Private des_ip1 As String
    Public out_glob_des As Boolean
    Public dest_nat As Boolean
    Public src_nat As Boolean
    Private in_check As Boolean
    Private in_check1 As Boolean
    Private incheckforname As Boolean
    Private ipsectunnel As Boolean
    Private out_check As Boolean
    Private out_check1 As Boolean
    Private outcheckforname As Boolean
    Private nxt_int_area_num As Integer
    Private int_area_num As Integer
    Private int_area_type As String
    Private con_to_backbone As Boolean
    Private nxt_int_area_type As String
    Private nxt_con_to_backbone As Boolean
    Private def_dev As String
    Private defgateip_add As String
    Private sta_dev As String
    Private stnxthopip As String
    Private current_dev As String
    Private def_called_from As String
    Private current_dev_int() As String
    Public from_exlabs As Boolean
    Private stripaddarr() As String
    Public gintlabind As Integer
    Public gblnlabsuccess As Boolean
    Public gintlabcomplete As Integer
    Public int_cryptopolicyno As Integer
    Public str_crypto_mapname As String
    Public intvlan_num As Integer
    Public strparentnode As String = ""
    ''' <summary>
    ''' Matched command words by level, where slot 0 holds the first-level command text.
    ''' multicmdlevelcheck2 empties all 11 slots before each multi-word lookup, and
    ''' proctostore_usertyped_command fills gaps from the typed words.
    ''' </summary>
    Public scmds(10) As String
    Public ifacetype_range(15) As String
    ''' <summary>
    ''' Row indices (column 0) of matched commands per level; tblind(0) is the parent row whose
    ''' children are searched at the next level.
    ''' </summary>
    Private tblind(10) As Integer
    Public int_prot_range(15) As String
    Private routvalues(25) As String
    ''' <summary>
    ''' Reset to 0 at the start of each multi-word and first-level lookup.
    ''' </summary>
    Private rval As Integer = 0
    Public mnulabmanual As Boolean = False
    Public frm_load_labs As Boolean = False

    ''' <summary>
    ''' Directory of the running executable; the command database file is opened from here.
    ''' </summary>
    Public Function App_path()
        Return My.Application.Info.DirectoryPath
    End Function
    ''' <summary>
    ''' Per-machine shared application data folder with a fixed subfolder name appended; the folder
    ''' is not created here.
    ''' </summary>
    Public Function app_path1()
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna"
    End Function

    ''' <summary>
    ''' Opens the shared connection con used by every query in this module. On failure the exception
    ''' message is shown in a message box and the sub returns normally without rethrowing.
    ''' </summary>
    Public Sub procto_accdatabase()
        Try
            con = New OleDbConnection("provider=microsoft.jet.oledb.4.0;Data Source=" & App_path() & _
        "\commandsbackup.mdb;Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")

            con.Open()
        Catch ex As Exception
            MsgBox(ex.Message, , "Database missing error")

        End Try

    End Sub
    ''' <summary>
    ''' Entry point for one typed line held in query_rec. A line without spaces is prefix-matched
    ''' here, and a line with a space is passed to multicmdlevelcheck2. The four result flags are
    ''' cleared first so a previous command's outcome does not carry over into this one.
    ''' </summary>
    Public Sub commandcheck1()
        Dim tcmds As Integer = 0
        cmdfnd = False
        ambcmd = False
        cmdstatus = False
        incompcmd = False
        If InStr(query_rec, " ") = 0 Then
            ' Single quotes are doubled and "[" is replaced so the text can sit inside a quoted
            ' LIKE pattern; the trailing % makes it a prefix match, e.g. "conf" becomes "conf%"
            ' and matches "configure".
            query_rec = Replace(query_rec, "'", "''")
            query_rec = Replace(query_rec, "[", "''")

            query_rec = query_rec & "%"
            tcmds = 0
            ' Rows are filtered by the current prompt and device index, so the same word can
            ' resolve differently in different modes.
            Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and commandprompt = '" & prompt & "' And ref = " & dev_used_ind, con)
            Dim cmdrecordset As OleDbDataReader = selectphrase.ExecuteReader
            If cmdrecordset.HasRows = True Then
                ' Only the row count matters here: 1 means unique and 2 or more means ambiguous;
                ' for example, if two commands at this prompt start with "s", typing "s" counts 2.
                While cmdrecordset.Read
                    tcmds = tcmds + 1
                End While
                If tcmds = 0 Then
                    cmdfnd = False
                    Exit Sub
                ElseIf tcmds >= 2 Then
                    cmdfnd = True
                    ambcmd = True
                Else
                    cmdfnd = True
                End If
            Else
                cmdfnd = False
                cmdrecordset.Close()
                Exit Sub
            End If
            cmdrecordset.Close()
            ' condforwhencommandfndtrue reruns the same query using the already escaped,
            ' %-suffixed query_rec, so the rewriting above must happen first.
            If cmdfnd = True And ambcmd = False Then
                condforwhencommandfndtrue()
            End If
        ElseIf InStr(query_rec, " ") > 0 Then
            multicmdlevelcheck2()
        End If
    End Sub
    ''' <summary>
    ''' Acts on the single row matched by commandcheck1. Column 3 is the command text, column 13
    ''' marks a command that needs an end_cmd row, column 5 marks it runnable, column 4 is the
    ''' prompt it moves to, column 14 the response, column 6 says it carries arguments and column 9
    ''' their count.
    ''' </summary>
    Private Sub condforwhencommandfndtrue()
        Dim cmdind As Integer = 0
        Dim incompcmdstring As String = ""
        Dim tmpcmd As String = "end_cmd"
        Dim argsarray() As String
        Dim argcounter As Integer = 0
        Dim commcounter As Integer = 0
        Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" _
          & query_rec & "' and commandprompt = '" & prompt & "' And ref = " _
          & dev_used_ind, con)
        Dim rs As OleDbDataReader = selectphrase.ExecuteReader
        If rs.HasRows = True Then
            ' Only the first row is read; the caller has already established that exactly one row
            ' matches.
            rs.Read()
            scmds(0) = rs(3)
            If rs(13) = True Then
                incompcmd = True
                cmdind = rs(0)
                cmdstatus = True
                ' The reader is closed before the follow-up query so no reader is still open on
                ' con when the next one runs.
                rs.Close()
                checkcondfor_incompcommand(tmpcmd, cmdind)
                Exit Sub
            Else
                If rs(5) = True Then
                    cmdstatus = True
                    prompt = rs(4)
                    response = rs(14)
                    rcommand = rs(3)
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                        ifacetype = "nill"
                    End If
                    If rs(6) Then
                        incompcmdstring = rs(3)
                        Dim numofargs As Integer = rs(9)
                        ' Up to three arguments come from columns 10 to 12; a fourth slot is
                        ' filled from column 7 and the loop stops. Example: count 4 gives columns
                        ' 10, 11, 12 then 7, while count 5 leaves the last slot empty.
                        ReDim argsarray(0 To numofargs - 1)
                        argcounter = 10
                        commcounter = 0
                        For counter = 0 To numofargs - 1
                            If argcounter > 12 Then
                                argsarray(commcounter) = rs(7)
                                Exit For
                            Else
                                argsarray(commcounter) = rs(argcounter)
                                commcounter = commcounter + 1
                                argcounter = argcounter + 1
                            End If
                        Next

                        ' Interface and subinterface prompts route to add_int_details unless the
                        ' device index is 2; every other case goes to ConfigureDevice with the
                        ' command text.
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(argsarray, incompcmdstring)
                        Else
                            Call ConfigureDevice(argsarray, incompcmdstring)
                        End If
                    End If
                End If
            End If
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Finishes a command flagged incomplete by finding the child row named last_cmd (called with
    ''' "end_cmd") in tblsublabcmds1 whose parent is the tblsublabcmds row with index cmdind for
    ''' this device. Here column 2 marks that arguments follow, column 3 gives their count, columns
    ''' 4 to 6 the first three and column 11 a fourth.
    ''' </summary>
    Private Sub checkcondfor_incompcommand(ByVal last_cmd As String, ByVal cmdind As Integer)
        Dim argsarray() As String
        Dim argcounter As Integer = 0
        Dim commcounter As Integer = 0
        Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like " _
       & "'" & last_cmd & "'" & " and ref in" & "(select tblsublabcmds.tbl_index from " _
       & "tblsublabcmds where tblsublabcmds.tbl_index like " _
       & "'" & cmdind & "'" & " and tblsublabcmds.ref = " & dev_used_ind & ") ", con)
        Dim rs As OleDbDataReader = selectphrase.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            ' Finding the child row completes the command, so incompcmd is cleared even when no
            ' arguments are applied.
            incompcmd = False
            If rs(2) = True Then
                Dim incompcmdstring As String
                Dim numofargs As Integer = rs(3)
                ReDim argsarray(0 To numofargs - 1)
                argcounter = 4
                commcounter = 0
                For counter = 0 To numofargs - 1
                    If argcounter > 6 Then
                        argsarray(commcounter) = rs(11)
                        Exit For
                    Else
                        argsarray(commcounter) = rs(argcounter)
                        commcounter = commcounter + 1
                        argcounter = argcounter + 1
                    End If
                Next
                ' The parent's command text saved in scmds(0) is what gets configured, not the
                ' child row's name.
                incompcmdstring = scmds(0)
                incompcmdstring = scmds(0)
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(argsarray, incompcmdstring)
                Else
                    Call ConfigureDevice(argsarray, incompcmdstring)
                End If
            End If
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                ifacetype = "nill"
            End If
        End If
        ' When no end_cmd row exists, incompcmd remains True and neither the prompt nor ifacetype
        ' is changed.
        rs.Close()
    End Sub
    ''' <summary>
    ''' Drops the leading word (the "do") and returns the rest. The second word plus % is counted in
    ''' prevmodecmds for this device; with 0 or 1 matches all words after the first are kept, e.g.
    ''' "do show ip route" gives "show ip route". With 2 or more matches both loops are skipped, dos
    ''' stays empty and only the second word is returned.
    ''' </summary>
    Private Function condtocheck_docommand(ByVal qrec As String) As String
        Dim splitqrec() As String
        Dim command As String = ""
        Dim numofcommands As Integer
        Dim i As Integer
        Dim dos As String = ""
        splitqrec = Split(qrec, " ")
        If UBound(splitqrec) >= 1 Then
            command = splitqrec(1) & "%"
        End If
        Dim selectphrase As New OleDbCommand("select * from prevmodecmds" & _
                " where command like " & "'" & command & "' and devindex =" & dev_used_ind, con)
        Dim rs As OleDbDataReader = selectphrase.ExecuteReader
        While rs.Read
            numofcommands = numofcommands + 1
        End While
        rs.Close()
        If numofcommands = 1 Then
            For i = 1 To UBound(splitqrec)
                dos = dos + splitqrec(i) & " "
            Next
        ElseIf numofcommands = 0 AndAlso UBound(splitqrec) > 0 Then
            For i = 1 To UBound(splitqrec)
                dos = dos + splitqrec(i) & " "
            Next
        End If
        dos = Trim(dos)
        dos = Trim_spaces(dos)
        If dos = "" Then
            dos = splitqrec(1)
        End If
        condtocheck_docommand = dos
    End Function
    ''' <summary>
    ''' First-level lookup used when the normalised line is a single word, for example after a "do"
    ''' prefix has been stripped. It always searches at the "#" prompt instead of the current one,
    ''' and repeats the column handling of condforwhencommandfndtrue and checkcondfor_incompcommand
    ''' inline, additionally saving the parent index in tblind(0).
    ''' </summary>
    Private Sub condtocheck_docommandinfirstlevel()
        rval = 0
        cmdfnd = False
        ambcmd = False
        cmdstatus = False
        incompcmd = False
        Dim selec_incomp As OleDbDataReader
        Dim incom_rec As OleDbDataReader
        Dim tmpcmd As String = "end_cmd"
        Dim incompcmdstring As String
        Dim argsarray() As String
        Dim argcounter As Integer
        Dim commcounter As Integer
        Dim docmdpmt As String
        Dim pos_space_in_qrecord As Integer
        docmdpmt = "#"
        pos_space_in_qrecord = InStr(query_rec, " ")
        query_rec = Replace(query_rec, "'", "''")
        query_rec = Replace(query_rec, "[", "''")
        query_rec = query_rec & "%"
        Dim numofcommands As Integer = 0
        Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and " _
        & "commandprompt = " & "'" & docmdpmt & "'" & " And ref = " & dev_used_ind & " ", con)
        selec_incomp = selectphrase.ExecuteReader
        While selec_incomp.Read
            numofcommands = numofcommands + 1
        End While
        selec_incomp.Close()
        If numofcommands = 0 Then
            cmdfnd = False
            Exit Sub
        ElseIf numofcommands >= 2 Then
            cmdfnd = True
            ambcmd = True
        Else
            ' A forward-only data reader cannot be rewound after counting, so the query is
            ' executed again to read the single match.
            Dim selectcmdstring As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" _
              & query_rec & "' and commandprompt = " & "'" & docmdpmt & "'" & " And ref = " _
              & dev_used_ind & " ", con)
            selec_incomp = selectcmdstring.ExecuteReader
            selec_incomp.Read()
            cmdfnd = True
            scmds(0) = selec_incomp(3)
            selec_incomp.Close()
        End If
        If cmdfnd = True And ambcmd = False Then
            ' Third execution of the same query, this time to branch on the row's incomplete and
            ' runnable flags.
            Dim selectcmdstring As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" _
                    & query_rec & "' and commandprompt = " & "'" & docmdpmt & "'" & " And ref = " _
            & dev_used_ind & " ", con)
            selec_incomp = selectcmdstring.ExecuteReader
            selec_incomp.Read()
            If selec_incomp(13) Then
                incompcmd = True
                ' The parent index is kept in tblind(0) and the reader closed before the child
                ' query opens.
                tblind(0) = selec_incomp(0)
                selec_incomp.Close()
                Dim selectremcmds As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like " _
                        & "'" & tmpcmd & "'" & " and ref in" & "(select tblsublabcmds.tbl_index from " _
                        & "tblsublabcmds where tblsublabcmds.tbl_index like " _
                        & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & ") ", con)
                incom_rec = selectremcmds.ExecuteReader
                If incom_rec.HasRows = True Then
                    incom_rec.Read()
                    incompcmd = False
                    If incom_rec(2) = True Then
                        Dim numofargs As Integer = incom_rec(3)
                        ReDim argsarray(0 To numofargs - 1)
                        argcounter = 4
                        commcounter = 0
                        For counter = 0 To numofargs - 1
                            If argcounter > 6 Then
                                argsarray(commcounter) = incom_rec(11)
                                Exit For
                            Else
                                argsarray(commcounter) = incom_rec(argcounter)
                                commcounter = commcounter + 1
                                argcounter = argcounter + 1
                            End If
                        Next
                        incompcmdstring = scmds(0)
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(argsarray, incompcmdstring)
                        Else
                            Call ConfigureDevice(argsarray, incompcmdstring)
                        End If
                    End If
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                        ifacetype = "nill"
                    End If
                End If
                incom_rec.Close()
            Else
                ' Runnable row: same handling as in condforwhencommandfndtrue, moving to the row's
                ' prompt and applying up to four stored arguments.
                If selec_incomp(5) Then
                    cmdstatus = True
                    prompt = selec_incomp(4)
                    response = selec_incomp(14)
                    rcommand = selec_incomp(3)
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                        ifacetype = "nill"
                    End If
                    If selec_incomp(6) Then
                        incompcmdstring = selec_incomp(3)
                        Dim numofargs As Integer = selec_incomp(9)
                        ReDim argsarray(0 To numofargs - 1)
                        argcounter = 10
                        commcounter = 0
                        For counter = 0 To numofargs - 1
                            If argcounter > 12 Then
                                argsarray(commcounter) = selec_incomp(7)
                                Exit For
                            Else
                                argsarray(commcounter) = selec_incomp(argcounter)

                                commcounter = commcounter + 1
                                argcounter = argcounter + 1
                            End If
                        Next
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(argsarray, incompcmdstring)
                        Else
                            Call ConfigureDevice(argsarray, incompcmdstring)
                        End If
                    End If
                End If
                selec_incomp.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles a line containing spaces. It clears scmds and tblind, escapes quotes, and remembers
    ''' the prompt so a "do" command can run at the "#" level and then return to the mode it came
    ''' from. After normalising interface names it either falls back to the single-word lookup or
    ''' matches the first word and walks deeper levels through checkthecommand_infirstlevel; on a
    ''' complete unique match the matched words are rejoined and passed on.
    ''' </summary>
    Private Sub multicmdlevelcheck2()
        Dim strpmtinifn As String = ""
        Dim strresponseinifn As String
        Dim docmdpmt As String = ""
        Dim i As Integer = 0
        Dim intnamewodenom As String = ""
        rval = 0
        For i = 0 To UBound(scmds)
            scmds(i) = ""
        Next
        For i = 0 To 9
            tblind(i) = 0
        Next

        ambcmd = False
        Dim prevpmtlevel1 As String = ""
        query_rec = Replace(query_rec, "'", "''")
        query_rec = Replace(query_rec, "[", "''")
        prevpmtlevel1 = prompt
        cmdtypedsplit = Split(query_rec, " ")
        ' "do" is only treated specially outside the exec prompts "#" and ">"; there the rest of
        ' the line is extracted and looked up at "#".
        If cmdtypedsplit(0) = "do" And prompt <> "#" And prompt <> ">" Then
            strpmtinifn = cmdtypedsplit(0)
            query_rec = condtocheck_docommand(query_rec)
            ' Mode-changing commands are refused under do: the response is set and the lookup
            ' reports success, so the message is shown instead of an unknown-command result.
            ' Matching uses InStr, so abbreviations down to "configure t" and "vlan d" are caught
            ' as well.
            If query_rec = "configure terminal" Or InStr(query_rec, "configure t") > 0 Then
                response = "This particular command is disabled at this level"
                cmdfnd = True
                cmdstatus = True
                Exit Sub
            End If
            If query_rec = "vlan database" Or InStr(query_rec, "vlan d") > 0 Then
                response = "This particular command is disabled at this level"
                cmdfnd = True
                cmdstatus = True
                Exit Sub
            End If
            docmdpmt = "#"
        End If
        query_rec = functoret_interfacecombination(query_rec)
        cmdtypedsplit = Split(query_rec, " ")
        ' If normalisation leaves a single word (for example "do show" reduced to "show"), only
        ' the first-level lookup applies.
        If UBound(cmdtypedsplit) = 0 Then
            Call condtocheck_docommandinfirstlevel()
            If strpmtinifn = "do" Then
                prompt = prevpmtlevel1
            End If
            Exit Sub
        End If
        checkthecommand_infirstlevel(cmdtypedsplit(0), docmdpmt, _
                                     strpmtinifn)
        If cmdfnd = True And incompcmd = False And ambcmd = False Then
            strresponseinifn = ""
            strresponseinifn = scmds(0)
            ' Empty slots are still joined, so the string carries trailing spaces when fewer
            ' levels matched; e.g. "show", "run" and nine empty slots give "show run" followed by
            ' nine spaces.
            For i = 1 To UBound(scmds)
                strresponseinifn = strresponseinifn & " " & scmds(i)
            Next
            ' Derives intnamewodenom from interface_type by dropping a last character: without a
            ' slash, the whole value minus its last character; with a slash, the second
            ' slash-separated part minus its last character, so "ab/cd" gives "c".
            If InStr(interface_type, "/") = 0 And interface_type <> "" Then
                intnamewodenom = Left(interface_type, Len(interface_type) - 1)
            ElseIf interface_type <> "" Then
                Dim splitintstring() As String
                splitintstring = Split(interface_type, "/")
                intnamewodenom = Left(splitintstring(1), Len(splitintstring(1)) - 1)
            End If
            procto_checkthecomandtyped(intnamewodenom, strresponseinifn)
        End If
        ' Restores the saved prompt so a do command leaves the current mode as it was.
        If strpmtinifn = "do" Then
            prompt = prevpmtlevel1
        End If
    End Sub
    ''' <summary>
    ''' Builds the echo line for the console log. Empty scmds slots are filled from the typed word
    ''' at the same position (only when more than one word was typed), the slots are joined with
    ''' spaces, prefixed with deviceused and prompt, and appended to strconsoleres1 on a new line.
    ''' Example: scmds(0) = "sh" and the query "sh run" give deviceused, prompt, then "sh run".
    ''' </summary>
    Private Sub proctostore_usertyped_command()
        Dim strbuild As String = ""
        Dim splitquerystr() As String
        splitquerystr = Split(query_rec, " ")
        For i = 0 To UBound(scmds)
            If scmds(i) = "" AndAlso UBound(splitquerystr) > 0 _
            AndAlso i <= UBound(splitquerystr) Then
                If splitquerystr(i) <> "" Then
                    scmds(i) = splitquerystr(i)
                End If
            End If
            strbuild = strbuild & " " & scmds(i)
        Next
        If strbuild <> "" Then
            strbuild = Trim(strbuild)
            strbuild = deviceused & prompt & strbuild
            strbuild = Trim(strbuild)
            strconsoleres1 = strconsoleres1 & vbCrLf & strbuild
        End If
    End Sub

    ''' <summary>
    ''' Matches the first word of a multi-word line and passes the second word to
    ''' checkthecommand_inseclevel, together with the matched row's index and target prompt. For a
    ''' do command from a non-exec prompt the search uses docmdpmt ("#"); otherwise it uses the
    ''' current prompt.
    ''' </summary>
    Private Sub checkthecommand_infirstlevel(ByVal cmdtyped As String, _
                                             ByVal docmdpmt As String, _
                                             ByVal strdocmd As String)
        Dim tmpcmd1 As String = cmdtyped
        Dim tempcmds As Integer = 0
        Dim selec_incomp As OleDbDataReader

        Dim temporary_prompt As String
        Dim selectcmdstring As String = ""
        cmdtyped = cmdtyped & "%"
        If strdocmd = "do" And prompt <> "#" And prompt <> ">" Then
            ' The query text is kept in selectcmdstring so the unique-match branch can run it
            ' again to read the row.
            selectcmdstring = "SELECT * From tblsublabcmds" & " WHERE command like " & _
                     "'" & cmdtyped & "'" & " and commandprompt = " & "'" & _
                     docmdpmt & "'" & " And ref = " _
                     & dev_used_ind
            Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds" & " WHERE command like " & _
                     "'" & cmdtyped & "'" & " and commandprompt = " & "'" & _
                     docmdpmt & "'" & " And ref = " _
                     & dev_used_ind, con)
            selec_incomp = selectphrase.ExecuteReader
        Else
            selectcmdstring = "SELECT * From tblsublabcmds" & " WHERE command like " & _
                     "'" & cmdtyped & "'" & " and commandprompt = " & "'" & _
                     prompt & "'" & " And ref = " _
                     & dev_used_ind
            Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds" & " WHERE command like " & _
                     "'" & cmdtyped & "'" & " and commandprompt = " & "'" & _
                     prompt & "'" & " And ref = " _
                     & dev_used_ind, con)
            selec_incomp = selectphrase.ExecuteReader
        End If
        While selec_incomp.Read
            tempcmds = tempcmds + 1
        End While

        selec_incomp.Close()
        If tempcmds = 0 Then
            cmdfnd = False
            Exit Sub
        ElseIf tempcmds >= 2 Then
            ' For these three words an exact-name match is tried, so a fully typed word is not
            ' rejected as ambiguous just because other commands start with it. This exact query
            ' uses the trimmed current prompt even for a do command. If no exact row exists, no
            ' flags are set here and cmdfnd keeps the value it had before the call.
            If tmpcmd1 = "ip" Or tmpcmd1 = "dial" Or tmpcmd1 = "dialer" Then
                Dim cmdstring As String

                Dim selectphrase As New OleDbCommand("SELECT * From tblsublabcmds" & " WHERE command = " & _
                   "'" & tmpcmd1 & "'" & " and commandprompt = " & "'" & _
                   Trim(prompt) & "'" & " And ref = " _
                   & dev_used_ind, con)
                selec_incomp = selectphrase.ExecuteReader
                If selec_incomp.HasRows = True Then
                    selec_incomp.Read()
                    tblind(0) = selec_incomp(0)
                    temporary_prompt = selec_incomp(4)
                    cmdstring = selec_incomp(3)
                    scmds(0) = cmdstring
                    selec_incomp.Close()
                    Call checkthecommand_inseclevel(cmdtypedsplit(1), tblind(0), _
                                            temporary_prompt, strdocmd, docmdpmt)
                Else
                    selec_incomp.Close()
                End If
            Else
                ' Any other ambiguous first word is reported as found but ambiguous, which stops
                ' further matching in multicmdlevelcheck2.
                incompcmd = False
                cmdfnd = True
                ambcmd = True
                cmdstatus = True
                Exit Sub
            End If
        ElseIf tempcmds = 1 Then
            ' Unique match: the saved query is run again to read the row's index (column 0),
            ' command text (column 3) and prompt (column 4) before descending to the second word.
            Dim selectphrase As New OleDbCommand(selectcmdstring, con)
            selec_incomp = selectphrase.ExecuteReader
            selec_incomp.Read()
            temporary_prompt = selec_incomp(4)
            scmds(0) = selec_incomp(3)
            tblind(0) = selec_incomp(0)
            selec_incomp.Close()
            Call checkthecommand_inseclevel(cmdtypedsplit(1), tblind(0), _
                  temporary_prompt, strdocmd, docmdpmt)
        End If
    End Sub
End Module
