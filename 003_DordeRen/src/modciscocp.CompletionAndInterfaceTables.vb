' Resolves typed router command words at levels nine and ten of a command tree stored in tables
' tblsublabcmds to tblsublabcmds9, and writes interface settings into int_det and four routing
' tables. In the tree each row points through ref to its parent row's tbl_index. The two level
' checks share module state: tblind holds the chosen row index per level, scmds the matched words,
' and cmd_left the next expected word or an ambiguity notice. add_int_details reads scmds and
' prompt to pick the table updates, then clears routvalues after interface-mode commands.
Imports System.Data.OleDb
Imports System.Math
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports System.ComponentModel


Partial Module modciscocp

    ''' <summary>
    ''' Matches the ninth typed word against tblsublabcmds8, keeping only rows whose parent chain
    ''' matches tblind(0) to tblind(7) and whose root row references device dev_used_ind. Those
    ''' tblind entries must already be set by the shallower checks. cmdlvl is compared with 7 and 8
    ''' to decide whether to descend to level ten or to report the next word through cmd_left.
    ''' </summary>
    Private Sub check_commandin_ninthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim qmark As String
        Dim count As Integer
        Dim exactcmd As String = ""
        Dim ubscmd As String
        Dim cmdobj As Object
        Dim cmd1stlvl As String

        ' cmd1stlvl keeps the word without the wildcard because the fallback branch hands it to
        ' syntaxtblecheck.
        cmd1stlvl = cmdtyped
        ' With LIKE, "<%" selects rows whose command text begins with "<"; these are the rows
        ' tried when no literal command fits.
        qmark = "<%"

        ' The trailing "%" makes LIKE a prefix match, so an abbreviated word such as "sh" also
        ' matches "shutdown". The number of rows found decides the outcome: 0 means no literal
        ' match, 1 means a unique match and 2 or more means ambiguous, unless one is the word in
        ' full.
        cmdtyped = cmdtyped + "%"
        count = 0

        ' The nested IN subqueries climb from level seven to the root table. Each level keeps only
        ' the row whose tbl_index equals the index already chosen for it, so only children of the
        ' current path can match. Only the typed word is a parameter; the indexes and device are
        ' built into the text.
        Dim cmdc9 As New OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ?" _
                                      & " and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) _
                                      & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) _
                                      & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) _
                                      & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) _
                                      & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) _
                                      & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) _
                                      & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) _
                                      & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) _
                                      & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) ", con)
        cmdc9.Parameters.AddWithValue("?", cmdtyped)
        Dim crdc9 As OleDbDataReader
        crdc9 = cmdc9.ExecuteReader()
        Do While (crdc9).Read()
            count += 1
            ' Appending "%" to the stored command lets it be compared with cmdtyped, which still
            ' ends in "%", and CompareMethod.Text ignores case. Typed "shut" gives "shut%": a row
            ' "shutdown" gives "shutdown%" and is not exact, but a row "shut" is.
            If StrComp(crdc9.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = crdc9.Item(1)
        Loop
        crdc9.Close()
        ' An exact word wins over longer commands sharing its prefix. If "ip" matches both "ip"
        ' and "ipv6", count is 2 but becomes 1, and cmdtyped loses its "%", so the re-query finds
        ' only that row.
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        ' No literal command fits, so cmd_left is cleared and the "<" rows under the current path
        ' are tried in turn with the original word.
        If (count = 0) Then

            cmd_left = ""
            Dim cmds9 As New OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & qmark _
                                          & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) _
                                           & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) _
                                           & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) _
                                           & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) _
                                           & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) _
                                           & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) _
                                           & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) _
                                           & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) _
                                          & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) ", con)

            Dim crds10 As OleDbDataReader
            crds10 = cmds9.ExecuteReader()

            Do While (crds10).Read()
                ubscmd = crds10.Item(1)
                cmdobj = cmd1stlvl
                ' rval is module state cleared before every syntaxtblecheck call and again when
                ' the method ends.
                rval = 0
                'Syntax Checking
                tblind(8) = crds10.Item(0)
                ' The first row that accepts the word ends the loop. The tenth level is checked
                ' only if that row's column 7 is true and cmdlvl is at least 8.
                If (syntaxtblecheck(ubscmd, cmdobj)) Then
                    If (crds10.Item(7) = True And cmdlvl >= 8) Then
                        Call check_commandin_tenthlevel(cmdtypedsplit(9), cmdlvl)
                    End If
                    Exit Do
                End If

            Loop
            crds10.Close()

        ElseIf (count >= 2) Then
            ' When a prefix fits several commands, none of them the word in full, the ambiguity is
            ' reported through cmd_left and no deeper level is checked.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf (count = 1) Then
            ' A new command is built because the counting reader has already been read to the end
            ' and closed. The new command starts with no parameters, so the pattern is added again.
            Dim cmds9 As New OleDbCommand(cmdc9.CommandText, con)
            cmds9.Parameters.AddWithValue("?", cmdtyped)

            crdc9 = cmds9.ExecuteReader()
            ' Read is not tested here because this query returns exactly one row.
            crdc9.Read()
            ubscmd = crdc9.Item(1)
            ' scmds(8) holds the command in full, even when abbreviated, since add_int_details and
            ' the updaters compare scmds entries with whole words.
            scmds(8) = crdc9.Item(1)
            tblind(8) = crdc9.Item(0)

            ' Column 7 and cmdlvl pick the outcome: descend when the row allows it and cmdlvl is
            ' at least 8, otherwise report this row's command. If column 7 is false and cmdlvl is
            ' not 7, cmd_left is left unchanged.
            If (crdc9.Item(7) = True And cmdlvl >= 8) Then

                Call check_commandin_tenthlevel(cmdtypedsplit(9), cmdlvl)

            ElseIf (crdc9.Item(7) = True And cmdlvl >= 7) Then

                ' "end_cmd" marks a row after which nothing more is expected, so cmd_left becomes
                ' empty.
                If (ubscmd = "end_cmd") Then
                    cmd_left = ""
                Else
                    cmd_left = ubscmd
                End If

            ElseIf (crdc9.Item(7) = False And cmdlvl = 7) Then

                If (ubscmd = "end_cmd") Then
                    cmd_left = ""
                Else
                    cmd_left = ubscmd
                End If
            End If
            crdc9.Close()

        End If
        'Reinitializing the global variable

        rval = 0
    End Sub

    ''' <summary>
    ''' Same resolution one level deeper against tblsublabcmds9, using tblind(0) to tblind(8). This
    ''' is the last level, so no further check is called. On a unique match cmd_left is set without
    ''' consulting cmdlvl or column 7.
    ''' </summary>
    Private Sub check_commandin_tenthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim qmark As String
        Dim count As Integer
        Dim exactcmd As String = ""
        Dim ubscmd As String
        Dim cmdobj As Object
        Dim cmd1stlvl As String

        cmd1stlvl = cmdtyped
        qmark = "<%"

        cmdtyped = cmdtyped + "%"
        count = 0

        ' The subquery chain is one level longer than at level nine, ending at the tblind(8)
        ' chosen there.
        Dim cmdc9 As New OleDbCommand("SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like ?" _
                                      & " and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) _
                                      & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) _
                                      & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) _
                                      & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) _
                                      & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) _
                                      & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) _
                                      & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) _
                                      & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) _
                                      & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) _
                                      & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) ", con)
        cmdc9.Parameters.AddWithValue("?", cmdtyped)
        Dim crdc9 As OleDbDataReader
        crdc9 = cmdc9.ExecuteReader()
        Do While (crdc9).Read()
            count += 1
            ' Same exact-word test as at level nine: a stored command equal to the typed word
            ' overrides the ambiguity count.
            If StrComp(crdc9.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = crdc9.Item(1)
        Loop
        crdc9.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        If (count = 0) Then

            cmd_left = ""
            Dim cmds10 As New OleDbCommand("SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like '" & qmark _
                                     & "' and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) _
                                          & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) _
                                           & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) _
                                           & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) _
                                           & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) _
                                           & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) _
                                           & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) _
                                           & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) _
                                           & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) _
                                          & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) ", con)

            Dim crds10 As OleDbDataReader
            crds10 = cmds10.ExecuteReader()

            ' Here a passing syntax check only ends the loop; tblind(9) and scmds(9) are not set
            ' in this branch.
            Do While (crds10).Read()
                ubscmd = crds10.Item(1)
                cmdobj = cmd1stlvl
                rval = 0

                'Syntax Checking

                If (syntaxtblecheck(ubscmd, cmdobj)) Then

                    Exit Do

                End If

            Loop
            crds10.Close()

        ElseIf (count >= 2) Then
            ' An ambiguous prefix leaves tblind(9) and scmds(9) untouched and skips the final rval
            ' reset.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf (count = 1) Then
            ' The counting reader is closed, so a fresh command with its own parameter re-reads
            ' the single matching row.
            Dim cmds10 As New OleDbCommand(cmdc9.CommandText, con)
            cmds10.Parameters.AddWithValue("?", cmdtyped)

            crdc9 = cmds10.ExecuteReader()
            crdc9.Read()
            ubscmd = crdc9.Item(1)
            tblind(9) = crdc9.Item(0)
            scmds(9) = crdc9.Item(1)

            ' Any command other than "end_cmd" is reported as the word still expected after this
            ' one.
            If (ubscmd = "end_cmd") Then
                cmd_left = ""
            Else
                cmd_left = ubscmd
            End If


            crdc9.Close()

        End If
        'Reinitializing the global variable

        rval = 0
    End Sub


    ''' <summary>
    ''' Applies one configuration command to the current interface's tables. routvbles names the
    ''' columns to write and routlen is its upper bound. dev_index comes from
    ''' find_devind_from_intdevicetable.
    ''' </summary>
    Private Sub add_int_details(ByVal routvbles() As String, ByVal con_query As String)
        Dim dev_index As Integer
        Dim frame_ind As Integer
        Dim routlen As Integer
        Dim qw() As String
        Dim ipaddr As String
        Dim mask As String
        Dim ipasset As Boolean
        Dim i As Integer
        dev_index = find_devind_from_intdevicetable()
        routlen = UBound(routvbles)

        qw = Split(query_rec, " ")

        ' A bare "loopback" gets its number appended: loopback_int_num 0 gives "loopback0", the
        ' exact name the shutdown updater exempts.
        If interface_type = "loopback" Then
            interface_type = "loopback" & loopback_int_num
        End If

        ' Subinterface commands update only the frame tables keyed by frame_ind. The int_det
        ' updaters below do not run for them, and routvalues is not cleared on this path.
        If prompt = "(config-subif)#" Then
            frame_ind = fetch_indexfrom_frameiptable()

            If (scmds(0) = "shutdown") Then
                update_tablefor_shutdowncommand_insubif(frame_ind, dev_index)

            ElseIf (scmds(0) = "no" And scmds(1) = "shutdown") Then
                update_tablefor_noshutdowncommand_insubif(frame_ind, dev_index)
            ElseIf (scmds(0) = "encapsulation" And scmds(1) = "frame-relay") Then
                update_tablefor_encapis_framerelay(frame_ind, dev_index, routvbles)

            ElseIf (scmds(0) = "encapsulation" And scmds(1) = "dot1q") Then
                update_tablefor_encapis_dotlq(frame_ind, dev_index, routvbles)

            Else

                ' Any other subinterface command is treated as a frame map entry.
                Call update_frame_map_table(frame_ind, routvbles, routlen)

            End If


        Else

            ' lmi-type is refused when the interface name lacks "SERIAL" in any case. cmdfnd is
            ' set to False and nothing is written.
            If (scmds(0) = "frame-relay" And scmds(1) = "lmi-type") Then
                If (InStr(UCase(interface_type), "SERIAL") = 0) Then
                    cmdfnd = False
                    Exit Sub
                End If

            End If

            ' The address is checked first against other interfaces and then against DHCP pools.
            ' Either clash sets response and returns before the address or any other setting is
            ' written.
            If (scmds(0) = "ip" And scmds(1) = "address") Then

                ipaddr = qw(2)
                mask = qw(3)
                ipasset = check_iprepeat(ipaddr, deviceused, interface_type)

                If (ipasset) Then
                    response = "This address is already assigned.Please choose another Address"
                    Exit Sub
                End If
                ipasset = checkiprepeatfun_fordhcp(ipaddr)
                If (ipasset) Then
                    response = "This address is already assigned to some other device or interface through DHCP pool, choose another address"
                    Exit Sub
                End If
                adding_ipmaskto_routingtable(ipaddr, mask, routvbles, routlen, dev_index)
            End If

            ' Each updater tests scmds itself and does nothing for other commands, so all are
            ' called in turn. Order matters: update_tablefor_clockrateandisdn may clear
            ' routvalues, and then update_tablefor_otherconfcommands finds empty values and writes
            ' nothing.
            Call update_interface_tablefor_encapframe_relay(dev_index, routvbles)

            Call update_interface_tablefor_shtdown_command(dev_index, routvbles, routlen)
            Call update_tablefor_cdpenablecommand(dev_index, routvbles, routlen)

            Call update_tablefor_clockrateandisdn(dev_index, routvbles, routlen)

            Call update_tablefor_otherconfcommands(dev_index, routvbles, routlen)

            ' Clearing routvalues keeps values from this command from being written by the next
            ' one.
            For i = 0 To UBound(routvalues)
                routvalues(i) = ""
            Next


        End If

    End Sub

    ''' <summary>
    ''' Writes routvalues into the int_det columns named in routvbles for keepalive, bandwidth,
    ''' clock rate, description, non-frame-relay encapsulation and frame-relay interface-dlci or
    ''' lmi-type. The three blocks test different scmds(0) values, so at most one runs. j starts at
    ''' 0 and advances only after a write, so writing stops at the first empty value. With routvbles
    ''' {"bandwidth"} and routvalues {"64", ""}, one UPDATE sets bandwidth to 64.
    ''' </summary>
    Private Sub update_tablefor_otherconfcommands(dev_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim botcom As OleDbCommand
        Dim str As String
        Dim i, j As Integer
        'This code is for frame_relay_map updation

        If (scmds(0) = "keepalive" Or scmds(0) = "bandwidth" Or (scmds(0) = "clock" And scmds(1) = "rate") Or scmds(0) = "description") Then

            For i = 0 To routlen
                If (routvalues(j) <> "") Then
                    str = routvbles(i)


                    ' OleDb parameters bind by position, so the value must be added before the
                    ' interface name; an interface_type of Nothing is sent as "".
                    botcom = New OleDbCommand("UPDATE int_det SET " & str & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    botcom.Parameters.AddWithValue("?", routvalues(j))
                    botcom.Parameters.AddWithValue("?", If(interface_type, ""))

                    botcom.ExecuteNonQuery()

                    j += 1

                End If
            Next

        End If

        ' Frame-relay encapsulation is left to update_interface_tablefor_encapframe_relay, called
        ' earlier from add_int_details.
        If (scmds(0) = "encapsulation" And scmds(1) <> "frame-relay") Then
            For i = 0 To routlen
                If (routvalues(j) <> "") Then
                    str = routvbles(i)


                    botcom = New OleDbCommand("UPDATE int_det SET " & str & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    botcom.Parameters.AddWithValue("?", routvalues(j))
                    botcom.Parameters.AddWithValue("?", If(interface_type, ""))

                    botcom.ExecuteNonQuery()

                    j += 1

                End If
            Next

        End If

        If (scmds(0) = "frame-relay" And (scmds(1) = "interface-dlci" Or scmds(1) = "lmi-type")) Then
            For i = 0 To routlen
                If (routvalues(j) <> "") Then
                    str = routvbles(i)


                    botcom = New OleDbCommand("UPDATE int_det SET " & str & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    botcom.Parameters.AddWithValue("?", routvalues(j))
                    botcom.Parameters.AddWithValue("?", If(interface_type, ""))

                    botcom.ExecuteNonQuery()

                    j += 1

                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' For "no clock rate" and "no bandwidth", every listed column gets the text 'Not Set'; running
    ''' the loop backwards changes nothing.
    ''' </summary>
    Private Sub update_tablefor_clockrateandisdn(dev_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim intcom As OleDbCommand
        Dim str As String
        Dim i As Integer
        'this code is for No command(No clockrate or no bandwidth)
        If ((scmds(0) = "no" And scmds(1) = "clock" And scmds(2) = "rate") Or (scmds(0) = "no" And scmds(1) = "bandwidth")) Then


            For i = routlen To 0 Step -1

                str = routvbles(i)


                intcom = New OleDbCommand("UPDATE int_det SET " & str & "  = 'Not Set' where (int_name= ? and ref = " & dev_index & ") ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))

                intcom.ExecuteNonQuery()

            Next
        End If
        'this is the command for IsdnBri question
        If ((scmds(0) = "isdn" Or InStr(interface_type, "dail") <> 0) And InStr(interface_type, "IsdnBri") = 0) Then

            cmdfnd = False

            For i = 0 To UBound(routvalues)
                routvalues(i) = ""
            Next

            Exit Sub
        Else

        End If

    End Sub

    ''' <summary>
    ''' cdp enable writes 'enabled' and no cdp enable writes 'disabled' into every listed column of
    ''' the current interface.
    ''' </summary>
    Private Sub update_tablefor_cdpenablecommand(dev_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim intcom As OleDbCommand
        Dim str As String
        Dim i As Integer
        'The two case blocks are A)for CDP enable command B)for no CDP enable command(for disabling CDP on that interface)
        If scmds(0) = "cdp" And scmds(1) = "enable" Then

            For i = routlen To 0 Step -1

                str = routvbles(i)


                intcom = New OleDbCommand("UPDATE int_det SET " & str & "  = 'enabled' where (int_name= ? and ref = " & dev_index & ") ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))

                intcom.ExecuteNonQuery()
            Next
        End If

        If scmds(0) = "no" And scmds(1) = "cdp" And scmds(2) = "enable" Then

            For i = routlen To 0 Step -1

                str = routvbles(i)


                intcom = New OleDbCommand("UPDATE int_det SET " & str & "  = 'disabled' where (int_name= ? and ref = " & dev_index & ") ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))

                intcom.ExecuteNonQuery()
            Next
        End If
    End Sub

    ''' <summary>
    ''' shutdown writes 'down' into the listed columns and sets int_status to 0 in the four routing
    ''' tables named by riptbl, osiptbl, eiiptbl and bgpiptbl. no shutdown writes 'up' and sets
    ''' int_status to 1.
    ''' </summary>
    Private Sub update_interface_tablefor_shtdown_command(dev_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim intcom As OleDbCommand
        Dim str As String
        Dim i As Integer
        'Begin: this code is for shutdown command
        If scmds(0) = "shutdown" Then

            For i = routlen To 0 Step -1

                str = routvbles(i)

                ' Only the exact name "loopback0" is exempt from shutdown; other loopbacks go down
                ' normally.
                If interface_type <> "loopback0" Then

                    intcom = New OleDbCommand("UPDATE int_det SET " & str & "  = 'down' where (int_name= ? and ref = " & dev_index & ") ", con)
                    intcom.Parameters.AddWithValue("?", If(interface_type, ""))

                    intcom.ExecuteNonQuery()

                End If
            Next

            If (interface_type <> "loopback0") Then

                ' shutdown sets int_status to 0 in riptbl, osiptbl, eiiptbl and bgpiptbl.
                intcom = New OleDbCommand("UPDATE " & riptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))
                intcom.ExecuteNonQuery()

                intcom = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))
                intcom.ExecuteNonQuery()

                intcom = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))
                intcom.ExecuteNonQuery()

                intcom = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))
                intcom.ExecuteNonQuery()

            End If

        End If
        'End: this code is for shutdown command
        'Begin: this code is for no shutdown command
        If scmds(0) = "no" And scmds(1) = "shutdown" Then

            For i = routlen To 0 Step -1

                str = routvbles(i)

                intcom = New OleDbCommand("UPDATE int_det SET " & str & "  = 'up' where (int_name= ? and ref = " & dev_index & ") ", con)
                intcom.Parameters.AddWithValue("?", If(interface_type, ""))

                intcom.ExecuteNonQuery()
            Next

            ' no shutdown has no loopback0 exception, so it also sets int_status to 1 for that
            ' interface.
            intcom = New OleDbCommand("UPDATE " & riptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            intcom.Parameters.AddWithValue("?", If(interface_type, ""))
            intcom.ExecuteNonQuery()

            intcom = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            intcom.Parameters.AddWithValue("?", If(interface_type, ""))
            intcom.ExecuteNonQuery()

            intcom = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            intcom.Parameters.AddWithValue("?", If(interface_type, ""))
            intcom.ExecuteNonQuery()

            intcom = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            intcom.Parameters.AddWithValue("?", If(interface_type, ""))
            intcom.ExecuteNonQuery()
        End If

        'End:this code is for no shutdown command

    End Sub

End Module
