' Checks what the user types at a simulated device prompt against the command tables in a Jet
' database. It decides whether the input matches no command, exactly one command, or several
' (ambiguous). The outcome goes into the shared flags cmdfnd, ambcmd, incompcmd and cmdstatus,
' which the caller reads afterwards. procto_accdatabase must run first, because every query here
' uses the shared connection con. commandcheck1 is the entry point: one-word input is matched by
' prefix at the current prompt, and multi-word input goes to multicmdlevelcheck2. A unique,
' complete match takes its next prompt, response text and parameters from its row, then goes to
' add_int_details for interface prompts or to ConfigureDevice otherwise; rows flagged incomplete
' are finished through their "end_cmd" row in tblsublabcmds1.
Partial Module modciscocp
    Public Sub procto_accdatabase()
        ' Opens commandsbackup.mdb in the folder held by modsave.gstrpath; the connection stays
        ' open in con so every later lookup in this module can use it without reopening.
        con = New OleDb.OleDbConnection("provider=microsoft.jet.oledb.4.0;Data Source=" & modsave.gstrpath & "\commandsbackup.mdb;Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        con.Open()
    End Sub

    ''' <summary>
    ''' Holds the resolved command words; slot 0 is the first-level command text from column 3, and
    ''' multicmdlevelcheck2 clears all eleven slots before each parse and then joins them with
    ''' spaces.
    ''' </summary>
    Public scmds(10) As String
    Public ifacetype_range(15) As String
    Public strparentnode As String = ""
    ''' <summary>
    ''' Table indexes (column 0) of matched rows; slot 0 is the first-level match and is passed as
    ''' the parent key for the next-level lookups.
    ''' </summary>
    Private tblind(10) As Integer

    Public int_prot_range(15) As String
    Public strcmddeldet As String
    Public net_des As String
    Private routvalues(10) As String
    Private rval As Integer = 0
    Public lab_name As String
    Public bgpdevtbl As String
    Public bgpiptbl As String
    Public frdevtble As String
    Public friptble As String
    Public frmaptble As String
    Public ndgmpath As String
    Public expfilepath As String
    Public device As String
    Public prompt As String
    Public prompt1 As String
    Public device_cat As String
    Public startpmt As Boolean
    Public query_rec1 As String
    ''' <summary>
    ''' cmdfnd, ambcmd, incompcmd and cmdstatus are reset at the start of each check: ambcmd means
    ''' two or more rows matched the prefix, incompcmd means the matched row needs a terminating
    ''' row, and cmdstatus means a response was produced.
    ''' </summary>
    Public cmdfnd As Boolean
    Public ambcmd As Boolean
    Public incompcmd As Boolean
    Public ifacetype As String
    Public cmdstatus As Boolean
    Public rcommand As String
    Public Function CheckValidate(ByVal strFindin As String) As Boolean
        Dim rIP As New System.Text.RegularExpressions.Regex("^(([01]?\d\d?|2[0-4]\d|25[0-5])\.){3}([01]?\d\d?|25[0-5]|2[0-4]\d)$")
        CheckValidate = True
        If rIP.IsMatch(strFindin) Then
        Else
            Return False
        End If
    End Function

    Public Sub commandcheck1()
        Dim cmdlenght As Integer = 0
        Dim count As Integer = 0
        Dim str_not As String = ""
        cmdfnd = False
        ambcmd = False
        cmdstatus = False
        incompcmd = False
        ' InStr gives 0 when there is no space, so only one-word input is matched here; anything
        ' with a space goes to the multi-level parser.
        cmdlenght = InStr(query_rec, " ")
        If cmdlenght = 0 Then
            ' Single quotes are doubled so the text stays inside the SQL literal, "[" is replaced
            ' because it would start a character class in LIKE, and the trailing % turns the
            ' lookup into a prefix match, so "conf" matches any command starting with "conf".
            query_rec = Replace(query_rec, "'", "''")
            query_rec = Replace(query_rec, "[", "''")
            query_rec = query_rec & "%"
            count = 0
            ' Rows are filtered by the current prompt and by the device reference dev_used_ind, so
            ' the same word can resolve to different rows on different prompts or devices.
            Dim cmdqury As New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and commandprompt = '" & prompt & "' And ref = " & dev_used_ind, con)
            Dim rec As OleDb.OleDbDataReader = cmdqury.ExecuteReader
            If rec.HasRows = True Then
                ' Rows are counted to tell a unique match from an ambiguous one; HasRows already
                ' rules out zero, so count is at least 1 here.
                Do While rec.Read
                    count = count + 1
                Loop
                If count = 0 Then
                    cmdfnd = False
                    Exit Sub
                ElseIf count >= 2 Then
                    cmdfnd = True
                    ambcmd = True
                Else
                    cmdfnd = True
                End If
            Else
                cmdfnd = False
                rec.Close()
                Exit Sub
            End If
            rec.Close()
            ' Only a unique match is executed; the reader has been used up by counting, so
            ' condforwhencommandfndtrue runs the same query again.
            If cmdfnd = True And ambcmd = False Then
                condforwhencommandfndtrue()
            End If
        Else
            multicmdlevelcheck2()
        End If
    End Sub
    ''' <summary>
    ''' Re-runs the prefix query with the already escaped query_rec and reads its first row. Columns
    ''' used: 0 index, 3 command text, 4 next prompt, 5 executable flag, 6 has-parameters flag, 9
    ''' parameter count, 10 to 12 parameter values, 7 a fourth value, 13 incomplete flag and 14
    ''' response text.
    ''' </summary>
    Private Sub condforwhencommandfndtrue()
        Dim cmdqury As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader
        Dim cmdno As Integer = 0
        Dim command_last As String = ""
        Dim end_cmd As String = "end_cmd"
        Dim intpara_num As Integer = 0
        Dim intp() As String
        Dim param_setno As Integer = 0
        Dim ctr As Integer = 0

        cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and commandprompt = '" & prompt & "' And ref = " & dev_used_ind, con)
        rec = cmdqury.ExecuteReader
        If rec.HasRows = True Then
            rec.Read()
            scmds(0) = rec(3)
            ' An incomplete row is not executed itself; its index is handed to
            ' checkcondfor_incompcommand, which looks for the matching "end_cmd" row, and the
            ' method returns without reading columns 5 or 6.
            If rec(13) = True Then
                incompcmd = True
                cmdno = rec(0)
                cmdstatus = True
                rec.Close()
                checkcondfor_incompcommand(end_cmd, cmdno)
                Exit Sub
            End If
            If rec(5) = True Then
                cmdstatus = True
                prompt = rec(4)
                response = rec(14)
                rcommand = rec(3)
                ' Leaving interface or line configuration resets ifacetype to "nill", so interface
                ' state does not carry over to other prompts.
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                    ifacetype = "nill"
                End If
                If rec(6) Then 'param true
                    command_last = rec(3)
                    intpara_num = rec(9) 'parameter number
                    ' Parameters fill intp from columns 10, 11 and 12; a fourth pass stores column
                    ' 7 and stops. With rec(9)=2, intp = {rec(10), rec(11)}; with rec(9)=5, slots
                    ' 0 to 2 take columns 10 to 12, slot 3 takes rec(7) and slot 4 stays Nothing;
                    ' with 0 the array is empty and the loop does not run.
                    ReDim intp(intpara_num - 1)
                    param_setno = 10
                    ctr = 0
                    For i As Integer = 0 To intpara_num - 1
                        If param_setno > 12 Then
                            intp(ctr) = rec(7)
                            Exit For
                        Else
                            intp(ctr) = rec(param_setno) 'cmdname
                            ctr = ctr + 1
                        End If
                        param_setno = param_setno + 1
                    Next
                    ' Interface and subinterface prompts send the parameters to add_int_details,
                    ' except for device index 2; every other prompt sends them to ConfigureDevice
                    ' together with the command text.
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(intp, command_last)
                    Else
                        ConfigureDevice(intp, command_last)
                    End If
                End If
            End If 'end cmdstatus true
        End If
        rec.Close()
    End Sub
    ''' <summary>
    ''' Finds in tblsublabcmds1 the row whose command matches last_cmd and whose ref is the
    ''' tbl_index of parent row cmdind for the current device. Column 2 says whether it carries
    ''' parameters, column 3 is their count, 4 to 6 hold values and 11 holds a fourth; the command
    ''' name comes from scmds(0), set by the caller.
    ''' </summary>
    Private Sub checkcondfor_incompcommand(ByVal last_cmd As String, ByVal cmdind As Integer)
        Dim cmdqury As New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like '" & last_cmd & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ") ", con)
        Dim crec As OleDb.OleDbDataReader = cmdqury.ExecuteReader
        If crec.HasRows = True Then
            crec.Read()
            ' Finding the terminating row clears incompcmd even when column 2 is false, so the
            ' command counts as complete without any dispatch.
            incompcmd = False
            If crec(2) = True Then
                Dim cmdcount As Integer = 0
                cmdcount = crec(3)
                ' With cmdcount = 4, cmdt takes columns 4, 5 and 6, then column 11 in slot 3
                ' before the loop exits.
                Dim cmdt(cmdcount - 1) As String
                Dim param_setno As Integer = 4
                Dim ctr As Integer = 0
                For i As Integer = 0 To cmdcount - 1
                    If param_setno > 6 Then
                        cmdt(ctr) = crec(11)
                        Exit For
                    Else
                        cmdt(ctr) = crec(param_setno)
                        ctr = ctr + 1
                    End If
                    param_setno = param_setno + 1
                Next
                Dim incomplete_cmd As String = scmds(0)
                incomplete_cmd = scmds(0)
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(cmdt, incomplete_cmd)
                Else
                    ConfigureDevice(cmdt, incomplete_cmd)
                End If
            End If
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then ifacetype = "nill"
        End If
        crec.Close()
    End Sub
    ''' <summary>
    ''' Strips the leading word ("do") and checks the next word by prefix in prevmodecmds for the
    ''' current device. With zero or one match, words 1 onward are rejoined, so "do show ip route"
    ''' becomes "show ip route". With two or more matches finalstr stays empty and only the second
    ''' word is returned, so "do sh run" yields "sh".
    ''' </summary>
    Private Function condtocheck_docommand(ByVal qrec As String) As String
        Dim qr() As String
        Dim strcmd As String = ""
        Dim lenstr As Integer
        Dim p As Integer
        Dim finalstr As String = ""
        qr = Split(qrec, " ")
        If UBound(qr) >= 1 Then
            strcmd = qr(1) & "%"
        End If
        Dim cmdqury As New OleDb.OleDbCommand("select * from prevmodecmds where command like '" & strcmd & "' and devindex =" & dev_used_ind, con)
        Dim rec As OleDb.OleDbDataReader = cmdqury.ExecuteReader
        lenstr = 0
        While rec.Read
            lenstr = lenstr + 1
        End While
        rec.Close()
        If lenstr = 1 Then
            For p = 1 To UBound(qr)
                finalstr = finalstr & qr(p) & " "
            Next
        ElseIf lenstr = 0 Then
            If UBound(qr) > 0 Then
                For p = 1 To UBound(qr)
                    finalstr = finalstr & qr(p) & " "

                Next
            End If
        End If
        finalstr = Trim(finalstr)
        finalstr = Trim_spaces(finalstr)
        If finalstr = "" Then
            finalstr = qr(1)
        End If
        Return finalstr
    End Function
    ''' <summary>
    ''' Handles input that is a single word after interface normalization, always searching at the
    ''' "#" prompt whatever the current prompt is. It counts matches, reads the unique row, then
    ''' either finishes an incomplete command through its "end_cmd" row or applies the executable
    ''' row's prompt, response and parameters.
    ''' </summary>
    Private Sub condtocheck_docommandinfirstlevel()
        rval = 0
        cmdfnd = False
        ambcmd = False
        cmdstatus = False
        incompcmd = False
        Dim command_loc As Integer = 0
        Dim end_cmd As String = "end_cmd"
        Dim cmdqury As OleDb.OleDbCommand  'declaring the sql command of the odbb command
        Dim rec As OleDb.OleDbDataReader
        Dim rec1 As OleDb.OleDbDataReader
        Dim cmd_ind As Integer
        Dim incm_cmd As String
        Dim incmd() As String
        Dim parameter_prompt As String = "#"
        command_loc = InStr(query_rec, " ")
        query_rec = Replace(query_rec, "'", "''")
        query_rec = Replace(query_rec, "[", "''")
        query_rec = query_rec & "%"
        cmd_ind = 0
        cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and commandprompt = '" & parameter_prompt & "' And ref = " & dev_used_ind & " ", con)
        rec = cmdqury.ExecuteReader
        While rec.Read
            cmd_ind = cmd_ind + 1
        End While
        rec.Close()
        If cmd_ind = 0 Then
            cmdfnd = False
        ElseIf cmd_ind >= 2 Then
            cmdfnd = True
            ambcmd = True
        Else
            ' The counting reader is consumed, so the unique row is fetched again to store its
            ' command text in scmds(0).
            cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and commandprompt = '" & parameter_prompt & "' And ref = " & dev_used_ind & " ", con)
            rec = cmdqury.ExecuteReader
            rec.Read()
            cmdfnd = True
            scmds(0) = rec(3)
            rec.Close()
        End If
        If cmdfnd = True And ambcmd = False Then
            cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & query_rec & "' and commandprompt = '" & parameter_prompt & "' And ref = " & dev_used_ind & " ", con)
            rec = cmdqury.ExecuteReader
            rec.Read()
            If rec(13) Then
                incompcmd = True
                tblind(0) = rec(0)
                rec.Close()
                ' Same terminating-row lookup as checkcondfor_incompcommand, keyed by the parent
                ' index saved in tblind(0).
                cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like '" & end_cmd & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & ") ", con)
                rec1 = cmdqury.ExecuteReader
                If rec1.HasRows = True Then
                    rec1.Read()
                    incompcmd = False
                    If rec1(2) = True Then
                        Dim cmdcount As Integer = 0
                        cmdcount = rec1(3)
                        ReDim incmd(cmdcount - 1)
                        Dim param_setno As Integer = 4
                        Dim ctr As Integer = 0
                        For i As Integer = 0 To cmdcount - 1
                            If param_setno > 6 Then
                                incmd(ctr) = rec1(11)
                                Exit For
                            Else
                                incmd(ctr) = rec1(param_setno)
                                ctr = ctr + 1
                            End If
                            param_setno = param_setno + 1
                        Next
                        incm_cmd = scmds(0)
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(incmd, incm_cmd)
                        Else
                            ConfigureDevice(incmd, incm_cmd)
                        End If
                    End If
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then ifacetype = "nill"
                End If
                rec1.Close()
            ElseIf rec(5) Then
                cmdstatus = True
                prompt = rec(4)
                response = rec(14)
                rcommand = rec(3)
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then ifacetype = "nill"
                If rec(6) Then
                    incm_cmd = rec(3)
                    Dim pararam_count As Integer = rec(9)
                    ReDim incmd(pararam_count - 1)
                    Dim param_setno As Integer = 10 'initialising paramtersno
                    Dim ctr As Integer = 0
                    For i As Integer = 0 To pararam_count - 1
                        If param_setno > 12 Then
                            ' In this path the fourth parameter comes from column 17; columns 10
                            ' to 12 fill the first three slots as elsewhere.
                            incmd(ctr) = rec(17)
                            Exit For
                        Else
                            incmd(ctr) = rec(param_setno)
                            ctr = ctr + 1
                        End If
                        param_setno = param_setno + 1
                    Next
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(incmd, incm_cmd)
                    Else
                        ConfigureDevice(incmd, incm_cmd)
                    End If
                End If
                rec.Close()
            Else
                rec.Close()
            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' cmdtypedsplit is shared with checkthecommand_infirstlevel, which passes element 1 (the
    ''' second word) to the second-level check.
    ''' </summary>
    Dim cmdtypedsplit() As String
    Dim cmd As String
    Dim cmdval As Object
    Dim rvbles() As String
    Public ping_success As Boolean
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
    Private stripvaddr As String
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
    Private objread As System.IO.StreamReader
    Private source_dev_int() As String
    Private start_dev As String
    Private src_dev As String
    Private leaset_path_end As Integer
    Private ip_next As String
    Private ip_prev As String
    Private ip_current As String
    Private ping_same As Boolean
    Private pvt_net_dev As String
    Private des_ip1 As String
    Public out_glob_des As Boolean
    Public dest_nat As Boolean
    Public src_nat As Boolean
    Private in_check As Boolean
    Private in_check1 As Boolean
    Private incheckforname As Boolean
    Private out_check As Boolean
    Private out_check1 As Boolean
    Private outcheckforname As Boolean
    Private ipsectunnel As Boolean
    Private def_dev As String
    Private defgateip_add As String
    Private sta_dev As String
    Private stnxthopip As String
    Private current_dev As String
    Private def_called_from As String
    Private current_dev_int() As String
    Private stripaddarr() As String
    Public interfacetype_wizard As String
    Public strmanageip() As String
    Public blnlabmanual As Boolean
    Public blnisfrunning As Boolean
    Public blnbutendis As Boolean
    Public gblnaddnetclose As Boolean
    Public gblnnetdgmclose As Boolean
    Public gblnconsole As Boolean
    Public gintlabind As Integer
    Public gblnlabsuccess As Boolean
    Public gintlabcomplete As Integer
    Public int_cryptopolicyno As Integer
    Public str_crypto_mapname As String
    Public intvlan_num As Integer
    Private next_hop_devid As Integer
    ''' <summary>
    ''' Parses multi-word input. It clears the previous parse, handles a leading "do", normalizes
    ''' interface words, then resolves the first word. When the result is unique and complete, it
    ''' joins the resolved words and hands them to procto_checkthecomandtyped with the interface
    ''' name.
    ''' </summary>
    Public Sub multicmdlevelcheck2()

        Dim cmdtyped As String = ""
        Dim cmdstring As String
        Dim docmdpmt As String = ""
        Dim docmd As String = ""

        Dim p As Integer = 0
        Dim orgprompt As String = ""
        rval = 0
        ' Clears scmds and tblind so words and indexes from the previous command cannot leak into
        ' the joined command string.
        For p = 0 To UBound(scmds)
            scmds(p) = ""
        Next
        For p = 0 To 9
            tblind(p) = 0
        Next
        ambcmd = False
        query_rec = Replace(query_rec, "'", "''")
        query_rec = Replace(query_rec, "[", "''")
        ' The prompt is saved because the lookups below can change it; for "do" commands it is
        ' restored at the end, so the user stays at the configuration prompt.
        orgprompt = prompt
        cmdtypedsplit = Split(query_rec, " ")
        cmdtyped = cmdtypedsplit(0)
        ' "do" runs exec-level commands from configuration prompts; at "#" or ">" the word is not
        ' treated as a prefix.
        If cmdtypedsplit(0) = "do" And prompt <> "#" And prompt <> ">" Then
            docmd = cmdtypedsplit(0)
            query_rec = condtocheck_docommand(query_rec)
            ' InStr also catches longer forms that contain "configure t"; blocked commands return
            ' with cmdfnd and cmdstatus True, so the caller shows the message instead of treating
            ' the input as unknown.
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
            ' Makes checkthecommand_infirstlevel look up the first word at the "#" prompt instead
            ' of the current one.
            docmdpmt = "#"
        End If
        ' The query is split again after interface normalization, and count is the index of the
        ' last word.
        query_rec = functoret_interfacecombination(query_rec)
        cmdtypedsplit = Split(query_rec, " ")
        Dim count As Integer = UBound(cmdtypedsplit)
        ' UBound of 0 means one word remains, for example after "do" was stripped from a two-word
        ' input.
        If count = 0 Then
            condtocheck_docommandinfirstlevel()
        Else
            cmdtyped = cmdtypedsplit(0)
            checkthecommand_infirstlevel(cmdtyped, docmdpmt, docmd)
            If cmdfnd = True And incompcmd = False And ambcmd = False Then
                cmdstring = ""
                cmdstring = scmds(0)
                ' Joins all eleven slots with spaces, so scmds(0)="show" and scmds(1)="ip" give
                ' "show ip" followed by nine spaces for the empty slots.
                For p = 1 To UBound(scmds)
                    cmdstring = cmdstring & " " & scmds(p)
                Next
                ' Drops the last character of the interface name, after the "/" when there is one:
                ' "x/1y" gives "1", and "abcd" gives "abc".
                Dim place As Integer = InStr(interface_type, "/")
                Dim intname As String = ""
                If place = 0 And interface_type <> "" Then
                    intname = Left(interface_type, Len(interface_type) - 1)
                ElseIf interface_type <> "" Then
                    Dim int_str() As String
                    int_str = Split(interface_type, "/")
                    intname = Left(int_str(1), Len(int_str(1)) - 1)
                End If

                procto_checkthecomandtyped(intname, cmdstring)
            End If
            If docmd = "do" Then
                prompt = orgprompt
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts prefix matches for the first word, at the "#" prompt for "do" input and at the
    ''' current prompt otherwise. A unique match, or an exact match for a few ambiguous words, goes
    ''' on to checkthecommand_inseclevel with the parent row's index and next prompt.
    ''' </summary>
    Private Sub checkthecommand_infirstlevel(ByVal cmdtyped As String, ByVal docmdpmt As String, ByVal strdocmd As String)
        Dim command As String
        command = cmdtyped
        Dim count As Integer = 0
        Dim cmdqury, cmdqury1 As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader
        Dim rcount As Integer = 0
        Dim cmdqurytype As String
        Dim strsql As String = ""
        cmdtyped = cmdtyped & "%"

        If strdocmd = "do" And prompt <> "#" And prompt <> ">" Then
            ' The SQL text is kept in strsql so the count = 1 branch can run the identical query
            ' again to read the row.
            strsql = "SELECT * From tblsublabcmds WHERE command like '" & cmdtyped & "' and commandprompt = '" & docmdpmt & "' And ref = " & dev_used_ind
            cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & cmdtyped & "' and commandprompt = '" & docmdpmt & "' And ref = " & dev_used_ind, con)
            rec = cmdqury.ExecuteReader
        Else
            strsql = "SELECT * From tblsublabcmds WHERE command like '" & cmdtyped & "' and commandprompt = '" & prompt & "' And ref = " & dev_used_ind
            cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & cmdtyped & "' and commandprompt = '" & prompt & "' And ref = " & dev_used_ind, con)
            rec = cmdqury.ExecuteReader
        End If
        While rec.Read
            count = count + 1
        End While
        rec.Close()
        If count = 0 Then
            cmdfnd = False
            'You are using the wrong command, com not executed.
        ElseIf count >= 2 Then
            ' "ip", "dial" and "dialer" are prefixes of other commands, so "ip%" returns several
            ' rows; an exact-text query then picks the row for the word itself.
            If command = "ip" Or command = "dial" Or command = "dialer" Then
                cmdqury = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command = '" & command & "' and commandprompt = '" & Trim(prompt) & "' And ref = " & dev_used_ind, con)
                rec = cmdqury.ExecuteReader
                If rec.HasRows = True Then
                    rec.Read()
                    tblind(0) = rec(0)
                    cmdqurytype = rec(4) 'promptname
                    scmds(0) = rec(3)
                    rec.Close()
                    ' Hands over the second word, the parent row's index, its next prompt (column
                    ' 4) and the "do" context for second-level resolution.
                    checkthecommand_inseclevel(cmdtypedsplit(1), tblind(0), cmdqurytype, strdocmd, docmdpmt)
                Else
                    rec.Close()
                End If
            Else
                ' Any other ambiguous first word stops here, with ambcmd and cmdstatus True and
                ' nothing executed.
                incompcmd = False
                cmdfnd = True
                ambcmd = True
                cmdstatus = True
            End If
        ElseIf count = 1 Then
            cmdqury1 = New OleDb.OleDbCommand(strsql, con)
            rec = cmdqury1.ExecuteReader
            rec.Read()
            cmdqurytype = rec(4)
            scmds(0) = rec(3)
            tblind(0) = rec(0)
            rec.Close()
            checkthecommand_inseclevel(cmdtypedsplit(1), tblind(0), cmdqurytype, strdocmd, docmdpmt)
        End If
    End Sub

End Module
