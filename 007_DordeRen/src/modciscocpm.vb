' Matches a typed router command line against command rows stored in an OleDb database and applies
' the matched row's effects to the simulated session. commandcheck1 is the entry point. A single
' word is resolved by prefix lookup at the current prompt and applied in
' condforwhencommandfndtrue, while a line with spaces goes to multicmdlevelcheck2, which strips a
' leading do, resolves the first word and hands off to the second-level check. Results come back
' through the shared flags cmdfnd, ambcmd, incompcmd and cmdstatus and through prompt, response,
' scmds and tblind. Every lookup needs con opened by procto_accdatabase and is filtered by
' dev_used_ind. Rows that carry settings become a value array passed to add_int_details in
' interface or subinterface mode, unless dev_used_ind is 2, and to ConfigureDevice otherwise.
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal

Partial Module modciscocp

    ''' <summary>
    ''' Words of the resolved command, one per level. Slot 0 holds the full command text of the
    ''' first-level row. multicmdlevelcheck2 joins all eleven slots with spaces, so it blanks them
    ''' before each multi-word check.
    ''' </summary>
    Public scmds(10) As String
    ''' <summary>
    ''' Table index (column 0) of the row matched at each level. Slot 0 is the parent key passed to
    ''' checkthecommand_inseclevel and used by the end_cmd lookups.
    ''' </summary>
    Private tblind(10) As Integer


    Public ifacetype_range(15) As String
    Public int_prot_range(15) As String
    Private routvalues(10) As String
    Public strparentnode As String = ""
    ''' <summary>
    ''' Set to 0 at the start of both multi-word and do-at-first-level checks.
    ''' </summary>
    Private rval As Integer = 0
    Public strcmddeldet As String
    Public net_des As String
    Public lab_name As String
    Public rvblestble As String
    Public bgpdevtbl As String
    Public bgpiptbl As String
    Public tbl_nat_dev As String
    Public tbl_nat_inout As String
    Public frdevtble As String
    Public friptble As String
    Public frmaptble As String
    Public ndgmpath As String
    Public expfilepath As String
    Public device As String
    Public prompt1 As String
    Public device_cat As String
    Public startpmt As Boolean
    ''' <summary>
    ''' The typed command line. The checks rewrite it in place, doubling quotes, escaping brackets
    ''' and appending %, so after a check it no longer holds what was typed.
    ''' </summary>
    Public query_rec As String
    Public query_rec1 As String
    ''' <summary>
    ''' Full command text of the last row whose column 5 flag allowed it to run.
    ''' </summary>
    Public rcommand As String

    ''' <summary>
    ''' Read by multicmdlevelcheck2 to derive the value given to procto_checkthecomandtyped.
    ''' </summary>
    Public interface_type As String
    Public ping_success As Boolean
    Private des_ip As String
    Public conf_Rev As Integer
    Public int_port As String
    Public int_num As String
    Public subint_num As String
    Private ts2, ts3 As Integer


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
    Private routmapname, cmndvalue1 As String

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
    Private source_ip As String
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
    Private nxt_int_area_num As Integer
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

    ''' <summary>
    ''' Opens the shared con that every lookup in this module uses, so it must run before
    ''' commandcheck1. The database file is commandsbackup.mdb in the folder held by gstrpath.
    ''' </summary>
    Sub procto_accdatabase()
        ' An exception while opening is passed on to the caller, since every lookup
        ' below uses con as open.
        con = New OleDbConnection("provider=microsoft.jet.oledb.4.0;Data Source=" & gstrpath & "\commandsbackup.mdb;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD")
        con.Open()
    End Sub
    Function CheckValidate(ByVal strFindin As String) As Boolean
        Dim ip As Regex = New Regex("^(([01]?\d\d?|2[0-4]\d|25[0-5])\.){3}([01]?\d\d?|25[0-5]|2[0-4]\d)$")
        Dim validip As Boolean = True
        If Not ip.IsMatch(strFindin) Then
            validip = False
        End If
        Return validip
    End Function
    ''' <summary>
    ''' Resets the four result flags, then dispatches on whether the line contains a space. A single
    ''' word is matched as a prefix: no rows means not found, two or more means ambiguous with only
    ''' flags set, and exactly one is applied. multicmdlevelcheck2 does not reset cmdfnd itself, so
    ''' the reset here matters for that path too.
    ''' </summary>
    Sub commandcheck1()
        Dim num As Integer = 0
        cmdfnd = False
        ambcmd = False
        cmdstatus = False
        incompcmd = False
        If InStr(query_rec, " ") = 0 Then
            ' In a LIKE pattern a bracket opens a character class, and [[] matches a literal
            ' bracket, so a[b becomes a[[]b% for a prefix match.
            query_rec = Replace(query_rec, "[", "[[]")
            query_rec = query_rec & "%"
            num = 0
            ' Counting needs a full pass over a forward-only reader that cannot be rewound, which
            ' is why condforwhencommandfndtrue executes the same lookup again to read the row.
            Dim cmd1 As OleDbCommand = CommandLookup(query_rec, prompt)
            Dim DR1 As OleDbDataReader = cmd1.ExecuteReader
            If DR1.HasRows Then
                While DR1.Read
                    num = num + 1
                End While

                If num = 0 Then
                    cmdfnd = False
                    Exit Sub
                ElseIf num >= 2 Then
                    cmdfnd = True
                    ambcmd = True

                Else
                    cmdfnd = True
                End If

            Else
                cmdfnd = False
                DR1.Close()
                Exit Sub

            End If

            DR1.Close()

            If cmdfnd = True And ambcmd = False Then
                condforwhencommandfndtrue()
                Exit Sub
            End If
        Else
            multicmdlevelcheck2()

        End If
    End Sub
    ''' <summary>
    ''' Re-runs the single-word lookup and acts on its first row. Column 13 marks a command that
    ''' continues over several lines: only its index is used, and the work passes to
    ''' checkcondfor_incompcommand. Otherwise column 5 lets the command run, and the session takes
    ''' its next prompt from column 4, its reply from column 14 and its command text from column 3.
    ''' </summary>
    Private Sub condforwhencommandfndtrue()
        Dim INDEX As Integer = 0
        Dim rcmd As String = ""
        Dim lastcmd As String = "end_cmd"
        Dim ford As Integer
        Dim values() As String
        Dim num1 As Integer = 0
        Dim num2 As Integer = 0
        Dim cmdrun As OleDbCommand = CommandLookup(query_rec, prompt)
        Dim dreader As OleDbDataReader = cmdrun.ExecuteReader
        If dreader.HasRows Then
            dreader.Read()
            scmds(0) = dreader(3)

            'If commands have to be sent to multiple lines
            If dreader(13) = True Then
                incompcmd = True
                INDEX = dreader(0)
                cmdstatus = True
                dreader.Close()
                checkcondfor_incompcommand(lastcmd, INDEX)
                Exit Sub

            Else
                If dreader(5) = True Then

                    cmdstatus = True
                    prompt = dreader(4)
                    response = dreader(14)
                    rcommand = dreader(3)
                    'UPDATE INTERFACE FIELD
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                        ifacetype = "nill"
                    End If

                    ' Column 6 marks a row carrying settings, and column 9 gives how many. Up to
                    ' three are copied from columns 10 to 12, and a fourth comes from column 7. A
                    ' count of 2 yields {col 10, col 11}, a count of 4 yields {col 10, col 11, col
                    ' 12, col 7}, and a count of 5 leaves the last slot Nothing. A count of 0
                    ' gives an empty array.
                    If dreader(6) Then
                        rcmd = dreader(3)
                        ford = dreader(9)
                        ReDim values(ford - 1)
                        num1 = 10
                        num2 = 0
                        Dim cntr As Integer
                        For cntr = 0 To ford - 1
                            If num1 > 12 Then
                                values(num2) = dreader(7)
                                Exit For

                            Else
                                values(num2) = dreader(num1)
                                num2 = num2 + 1
                                num1 = num1 + 1
                            End If

                        Next cntr
                        ' The prompt here is the one just set from the row, so a command that
                        ' enters interface mode is itself routed to add_int_details.
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(values, rcmd)
                        Else
                            ConfigureDevice(values, rcmd)
                        End If
                    End If
                End If
            End If

        End If
        dreader.Close()
    End Sub

    ''' <summary>
    ''' Finds the end_cmd row in tblsublabcmds1 whose ref points at the tblsublabcmds row with index
    ''' cmdind for the current device. If there is none, incompcmd stays True as the caller set it,
    ''' and the command remains pending. Here the setting count is in column 3, values come from
    ''' columns 4 to 6, and a fourth value comes from column 11. The command name is taken from
    ''' scmds(0), which the caller filled from the parent row.
    ''' </summary>
    Private Sub checkcondfor_incompcommand(ByVal last_cmd As String, ByVal cmdind As Integer)
        'Checking the end of the incomplete command 
        Dim incompcmdrun As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like '" & last_cmd & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ") ", con)
        Dim Dr As OleDbDataReader = incompcmdrun.ExecuteReader

        If Dr.HasRows Then
            Dr.Read()
            incompcmd = False
            If Dr(2) = True Then
                Dim ford As Integer = Dr(3)
                Dim Values(ford - 1) As String
                Dim num1 As Integer = 4
                Dim num2 As Integer = 0
                Dim cntr As Integer

                For cntr = 0 To ford - 1

                    If num1 > 6 Then
                        Values(num2) = Dr(11)
                        Exit For
                    Else

                        Values(num2) = Dr(num1)
                        num2 = num2 + 1
                        num1 = num1 + 1
                    End If
                Next cntr

                Dim rcmd As String = scmds(0)

                rcmd = scmds(0)

                ' Unlike the single-row path, the prompt is not changed here, so the target is
                ' chosen by the mode already in effect.
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(Values, rcmd)
                Else
                    ConfigureDevice(Values, rcmd)
                End If
            End If

            'Reset the interface type outside interface and line modes
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                ifacetype = "nill"
            End If
        End If
        Dr.Close()
    End Sub

    ''' <summary>
    ''' Drops the first word (do) and returns the rest of the line. The second word is matched as a
    ''' prefix in prevmodecmds for the device. With zero or one match, all remaining words are
    ''' joined by single spaces and passed through Trim_spaces. With two or more matches, only the
    ''' second word is returned. For example, do show ip route gives show ip route with one match
    ''' and show with two.
    ''' </summary>
    Private Function condtocheck_docommand(ByVal qrec As String) As String
        Dim qrysplit() As String
        Dim restcmd As String = ""
        Dim qry1 As String
        Dim cmdcnt As Integer
        Dim reqcmd As String = ""
        Dim cntr As Integer
        qrysplit = Split(qrec, " ")
        If UBound(qrysplit) >= 1 Then
            qry1 = qrysplit(1) & "%"
        Else
            qry1 = ""
        End If

        Dim cmdvaliddo As New OleDbCommand("select * from prevmodecmds where command like ? and devindex = ?", con)
        cmdvaliddo.Parameters.AddWithValue("?", qry1)
        cmdvaliddo.Parameters.AddWithValue("?", dev_used_ind)
        Dim drvaliddo As OleDbDataReader = cmdvaliddo.ExecuteReader
        While drvaliddo.Read
            cmdcnt = cmdcnt + 1
        End While

        drvaliddo.Close()
        'consider 'do' command in single level checking
        If cmdcnt = 1 Then

            For cntr = 1 To UBound(qrysplit)
                reqcmd = reqcmd & qrysplit(cntr) & " "
            Next
        ElseIf cmdcnt = 0 Then
            If UBound(qrysplit) > 0 Then

                For cntr = 1 To UBound(qrysplit)
                    reqcmd = reqcmd & qrysplit(cntr) & " "
                Next
            End If
        End If
        reqcmd = Trim(reqcmd)
        reqcmd = Trim_spaces(reqcmd)
        If reqcmd = "" Then
            reqcmd = qrysplit(1)
        End If
        condtocheck_docommand = reqcmd
    End Function

    ''' <summary>
    ''' Resolves a single-word line that reached multicmdlevelcheck2, always against the # prompt
    ''' whatever the current prompt is. A unique match is read three times because each reader is
    ''' forward-only. Multi-line rows are finished through the same end_cmd lookup and column layout
    ''' as checkcondfor_incompcommand, keyed by tblind(0). Other rows are applied as in
    ''' condforwhencommandfndtrue.
    ''' </summary>
    Private Sub condtocheck_docommandinfirstlevel()
        rval = 0
        Dim cntr As Integer
        cmdfnd = False
        ambcmd = False
        cmdstatus = False
        incompcmd = False
        Dim lastcmd As String = "end_cmd"
        Dim ford As Integer
        Dim values() As String
        Dim dr, dr1 As OleDbDataReader
        Dim rcmd As String
        Dim docommand_Prompt As String = "#"
        Dim qry1 As String = ""
        Dim pos As Integer = InStr(query_rec, " ")
        Dim num As Integer = 0
        query_rec = Replace(query_rec, "[", "[[]")

        query_rec = query_rec & "%"
        num = 0
        Dim cmddo As OleDbCommand = CommandLookup(query_rec, docommand_Prompt)
        dr = cmddo.ExecuteReader
        While dr.Read
            num = num + 1
        End While
        dr.Close()
        'If NO COMMANDS FOUND
        If num = 0 Then
            cmdfnd = False
            Exit Sub
        Else
            If num >= 2 Then
                cmdfnd = True
                ambcmd = True
            Else
                Dim cmind As OleDbCommand = CommandLookup(query_rec, docommand_Prompt)
                dr = cmind.ExecuteReader
                dr.Read()
                cmdfnd = True
                scmds(0) = dr(3)

                dr.Close()
            End If
        End If

        If cmdfnd = True And ambcmd = False Then
            Dim cmddoa As OleDbCommand = CommandLookup(query_rec, docommand_Prompt)
            dr = cmddoa.ExecuteReader
            dr.Read()

            'End conditions like this exists for commands starting with no
            If dr(13) Then
                incompcmd = True
                tblind(0) = dr(0)
                dr.Close()
                Dim cmdinc1 As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like '" & lastcmd & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & ") ", con)
                dr1 = cmdinc1.ExecuteReader
                If dr1.HasRows Then
                    dr1.Read()
                    incompcmd = False
                    If dr1(2) = True Then
                        ford = dr1(3)
                        ReDim values(ford - 1)
                        Dim num1 As Integer = 4
                        Dim num2 As Integer = 0
                        For cntr = 0 To ford - 1

                            If num1 > 6 Then
                                values(num2) = dr1(11)
                                Exit For
                            Else

                                values(num2) = dr1(num1)
                                num2 = num2 + 1
                                num1 = num1 + 1
                            End If
                        Next cntr

                        rcmd = scmds(0)
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(values, rcmd)
                        Else
                            ConfigureDevice(values, rcmd)
                        End If
                    End If

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                        ifacetype = "nill"
                    End If
                End If
                dr1.Close()
                Exit Sub
            End If
            If dr(5) Then
                cmdstatus = True
                ' This prompt change stands unless do started the line, in which case
                ' multicmdlevelcheck2 restores the saved prompt.
                prompt = dr(4)
                response = dr(14)
                rcommand = dr(3)
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" Then
                    ifacetype = "nill"
                End If
                If dr(6) Then
                    rcmd = dr(3)
                    ford = dr(9)
                    ReDim values(ford - 1)
                    Dim num1 As Integer = 10
                    Dim num2 As Integer = 0
                    For cntr = 0 To ford - 1
                        ' Beyond three values, the next one is read from column 7 and copying
                        ' stops.
                        If num1 > 12 Then
                            values(num2) = dr(7)
                            Exit For

                        Else
                            values(num2) = dr(num1)
                            num2 = num2 + 1
                            num1 = num1 + 1
                        End If
                    Next cntr
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(values, rcmd)
                    Else
                        ConfigureDevice(values, rcmd)
                    End If

                End If
            End If
            dr.Close()

        End If


    End Sub
    ''' <summary>
    ''' Resolves a line with several words. It clears scmds and the first ten tblind slots, doubles
    ''' single quotes for the SQL built by string concatenation in the end_cmd lookups, and escapes
    ''' brackets. It saves the prompt in destncmd so a do line can leave the mode unchanged.
    ''' </summary>
    Sub multicmdlevelcheck2()
        Dim predocmd As String = ""
        Dim docmd_mod As String = ""
        Dim destncmd As String = ""
        Dim cntr As Integer = 0
        Dim ipadd_values() As String
        Dim finintval As String = ""
        rval = 0
        For cntr = 0 To UBound(scmds)
            scmds(cntr) = ""
        Next cntr

        For cntr = 0 To 9
            tblind(cntr) = 0
        Next cntr
        ambcmd = False
        query_rec = Replace(query_rec, "'", "''")
        query_rec = Replace(query_rec, "[", "[[]")


        destncmd = prompt

        Dim cmd2 As String
        cmdtypedsplit = Split(query_rec, " ")

        cmd2 = cmdtypedsplit(0)

        ' A do typed in any mode other than # or > runs the rest of the line as if at #. The word
        ' do is stripped and docmd_mod becomes #. Entering configure terminal or vlan database
        ' this way is refused, with cmdfnd and cmdstatus set True so the refusal text is shown as
        ' the response.
        If cmdtypedsplit(0) = "do" And prompt <> "#" And prompt <> ">" Then
            predocmd = cmdtypedsplit(0)
            query_rec = condtocheck_docommand(query_rec)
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

            docmd_mod = "#"

        End If

        ' The line is split again after this call, since the word count decides the path. A single
        ' word goes to the first-level check at #.
        query_rec = functoret_interfacecombination(query_rec)
        cmdtypedsplit = Split(query_rec, " ")


        If UBound(cmdtypedsplit) = 0 Then
            condtocheck_docommandinfirstlevel()
            If predocmd = "do" Then
                prompt = destncmd
            End If
            Exit Sub
        Else

            checkthecommand_infirstlevel(cmdtypedsplit(0), docmd_mod, predocmd)
        End If


        ' Only a complete, unambiguous match is passed on. Joining all eleven slots keeps trailing
        ' spaces when fewer words were resolved, so {ip, route} gives ip route followed by nine
        ' spaces.
        If cmdfnd = True And incompcmd = False And ambcmd = False Then

            Dim commd As String = ""
            commd = scmds(0)

            For cntr = 1 To UBound(scmds)
                commd = commd & " " & scmds(cntr)
            Next

            ' finintval is interface_type minus its last character. When there is a slash, only
            ' the part between the first and second slash is used, so 12 gives 1 and 0/34 gives 3.
            If InStr(interface_type, "/") = 0 And interface_type <> "" Then
                finintval = Microsoft.VisualBasic.Left(interface_type, Microsoft.VisualBasic.Len(interface_type) - 1)
            Else
                If interface_type <> "" Then
                    ipadd_values = Split(interface_type, "/")
                    finintval = Microsoft.VisualBasic.Left(ipadd_values(1), Microsoft.VisualBasic.Len(ipadd_values(1)) - 1)
                End If
            End If
            procto_checkthecomandtyped(finintval, commd)

        End If

        ' Undoes any prompt change made by the lookups so that a do command leaves the session in
        ' the mode it started in.
        If predocmd = "do" Then
            prompt = destncmd
        End If

    End Sub

    ''' <summary>
    ''' Resolves the first word of a multi-word line as a prefix, at # for a do line and at the
    ''' current prompt otherwise. On a unique match it stores the row's index and command in slot 0.
    ''' It then passes the second word and the row's next prompt to checkthecommand_inseclevel.
    ''' sqlstr keeps the prompt that was used so the second execution reads the same row.
    ''' </summary>
    Private Sub checkthecommand_infirstlevel(ByVal cmdtyped As String, ByVal docmdpmt As String, ByVal strdocmd As String)
        Dim cmdty As String = cmdtyped
        Dim num As Integer = 0
        Dim dr As OleDbDataReader
        Dim add_prompt As String
        Dim sqlstr As String = ""
        cmdtyped = cmdtyped & "%"

        'THIS IS TO CONSIDER DO COMMAND
        If strdocmd = "do" And prompt <> "#" And prompt <> ">" Then
            sqlstr = docmdpmt
            Dim cmddo As OleDbCommand = CommandLookup(cmdtyped, docmdpmt)
            dr = cmddo.ExecuteReader
        Else
            sqlstr = prompt
            Dim cmd11p As OleDbCommand = CommandLookup(cmdtyped, prompt)
            dr = cmd11p.ExecuteReader

        End If

        While dr.Read
            num = num + 1
        End While
        dr.Close()
        If num = 0 Then
            cmdfnd = False

            Exit Sub
        End If
        If num >= 2 Then
            ' When several rows share the prefix, ip, dial and dialer are retried as exact matches
            ' at the trimmed current prompt, even on a do line, so a word that is both a full
            ' command and a prefix of others still resolves. If that retry finds nothing, no flag
            ' is changed here. Any other ambiguous word sets cmdfnd, ambcmd and cmdstatus True.
            If cmdty = "ip" Or cmdty = "dial" Or cmdty = "dialer" Then

                Dim cmdip As New OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? And ref = ?", con)
                cmdip.Parameters.AddWithValue("?", cmdty)
                cmdip.Parameters.AddWithValue("?", Trim(prompt))
                cmdip.Parameters.AddWithValue("?", dev_used_ind)
                dr = cmdip.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    tblind(0) = dr(0)
                    add_prompt = dr(4)
                    scmds(0) = dr(3)
                    dr.Close()
                    checkthecommand_inseclevel(cmdtypedsplit(1), tblind(0), add_prompt, strdocmd, docmdpmt)
                    Exit Sub
                End If
                dr.Close()
            Else
                incompcmd = False
                cmdfnd = True
                ambcmd = True
                cmdstatus = True
                Exit Sub
            End If
        Else
            If num = 1 Then
                Dim cmdcma As OleDbCommand = CommandLookup(cmdtyped, sqlstr)
                dr = cmdcma.ExecuteReader
                dr.Read()

                add_prompt = dr(4)
                scmds(0) = dr(3)
                tblind(0) = dr(0)
                dr.Close()
                checkthecommand_inseclevel(cmdtypedsplit(1), tblind(0), add_prompt, strdocmd, docmdpmt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds, but does not execute, the prefix lookup on tblsublabcmds for the current device.
    ''' OleDb binds ? markers by position and ignores parameter names, so the three AddWithValue
    ''' calls must keep the order of the markers. The pattern is used as given, so callers append %
    ''' and escape brackets themselves. Returning an unexecuted command lets callers run it twice.
    ''' </summary>
    Private Function CommandLookup(ByVal pattern As String, ByVal cmdprompt As String) As OleDbCommand
        Dim lookup As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? And ref = ?", con)
        lookup.Parameters.AddWithValue("?", pattern)
        lookup.Parameters.AddWithValue("?", cmdprompt)
        lookup.Parameters.AddWithValue("?", dev_used_ind)
        Return lookup
    End Function

End Module
