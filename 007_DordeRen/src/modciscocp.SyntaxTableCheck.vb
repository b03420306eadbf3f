' Checks one command argument against a placeholder token such as <NUMBER> or <MAC_ADDR> and
' returns True or False. syntaxtblecheck first finds the token in the second column of table
' tblevalsyntax, then applies the rule for that token. Many rules call other validators in the
' module, and simple numeric ranges and keyword lists are checked inline. For some tokens an
' accepted value is also appended to the module array routvalues at index rval. A few rules write
' stripvaddr or cmndvalue1 instead, so the result is spread across module state as well as the
' return value, and the connection con must be usable before any call.
Partial Module modciscocp
    ''' <summary>
    ''' tmpvalue is the placeholder token and cmndvalue is the text being tested. A case that ends
    ''' normally or by Exit Select closes the reader and returns flag at once. A case that ends in
    ''' Continue Do moves on to the next row. If no row carries the token, the whole table is read
    ''' and False is returned.
    ''' </summary>
    Public Function syntaxtblecheck(ByVal tmpvalue As String, ByVal cmndvalue As String) As Boolean
        ' Every row and column is fetched and the match is done in the loop rather than in SQL, so
        ' each call reads the table until it finds a match. Only column index 1 is ever consulted.
        Dim strqry As String = "select * from tblevalsyntax"
        ' The command runs on the module-level connection con, which has to be open. OleDb raises
        ' InvalidOperationException from ExecuteReader on a closed connection.
        Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand(strqry, con)
        Dim dbrdr1 As OleDb.OleDbDataReader
        ' A VB Boolean starts as False, so a call that never reaches an assignment returns False.
        ' The value also carries over between rows when a case ends with Continue Do.
        Dim flag As Boolean
        dbrdr1 = cmd3.ExecuteReader
        ' There is no ORDER BY, so rows arrive in provider order. That order only matters for the
        ' cases that continue the loop after a match.
        Do While dbrdr1.Read
            ' Item(1) is the second column, because indexing is zero-based. Rows whose value
            ' differs from the token are skipped, so the table acts as a list of tokens that may
            ' be validated at all. A token missing from the table returns False even if a Case
            ' below exists for it.
            If dbrdr1.Item(1) = tmpvalue Then
                ' The selector is tmpvalue, which equals the current row's value here. The table
                ' therefore only gates entry, and the Case labels decide which rule runs.
                Select Case tmpvalue
                    'To Check The <A.B.C.D> Command There r Rules And Following Function IS FOR CHECKING THAT RULES
                    Case "<A.B.C.D>"
                        ' The helper receives the token as well as the value. On success the value
                        ' is recorded in routvalues, and on failure the Exit at the end of the
                        ' Select returns False.
                        If validateipaddandmask(tmpvalue, cmndvalue) = True Then
                            flag = True
                            ' The append pattern used throughout is to write at index rval and
                            ' then increment it. For example, with rval at 3 the value lands in
                            ' slot 3 and rval becomes 4. routvalues must have room at that index
                            ' or an IndexOutOfRangeException is raised.
                            routvalues(rval) = cmndvalue
                            rval += 1
                        Else
                            flag = False
                        End If
                    Case "<ipv6-prefix/prefixlength>"
                        ' flag is cleared first because the outcome is decided by module state and
                        ' not by a return value.
                        flag = False
                        ' validate_ipv6addresses returns nothing that is used here. Its result is
                        ' read back from the module variable stripvaddr, and any non-empty content
                        ' counts as acceptance.
                        Call validate_ipv6addresses(cmndvalue)
                        If stripvaddr <> "" Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<ipv6-address>"
                        ' A different IPv6 helper is used than for the prefix form, and nothing is
                        ' recorded on success.
                        If validate_ipv6add_forpingcommand(cmndvalue) = True Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<ipv6>"
                        flag = False
                        ' UCase on both sides plus a Text comparison makes the match
                        ' case-insensitive, so "IPv6" and "IPV6" both pass. The accepted text goes
                        ' to cmndvalue1, not to routvalues.
                        If StrComp(UCase(cmndvalue), UCase("ipv6"), CompareMethod.Text) = 0 Then
                            flag = True
                            cmndvalue1 = cmndvalue
                        Else
                            ' Leaving the Select with flag False reaches the close-and-return
                            ' path, so the call returns False.
                            Exit Select
                        End If
                    Case "<WORD>", "<list_name>"
                        flag = False
                        ' The token is passed along with the value, so one helper serves both
                        ' <WORD> and <list_name>. The helper can tell which of the two is being
                        ' checked.
                        If validate_alphanumericchar(tmpvalue, cmndvalue) = False Then
                            Exit Select
                        Else
                            flag = True
                        End If
                    Case "<Pool_Name>", "<peer-group-name>"
                        ' Both branches assign flag, so these helper-only cases need no reset
                        ' before the call. The same holds for the next four cases.
                        If condfor_poolnameand_peergroupcommand(cmndvalue) = True Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<Domain_Name>"
                        ' Success or failure depends entirely on condfor_domainnamecommand, and
                        ' the result is returned directly through the Exit path.
                        If condfor_domainnamecommand(cmndvalue) = True Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<WORD1>", "<map-tag>"
                        ' <WORD1> and <map-tag> share one helper, so they accept the same set of
                        ' values.
                        If condfor_maptagandword1(cmndvalue) = True Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<LINE>"
                        ' A helper result of False returns False immediately instead of scanning
                        ' further rows.
                        If condfor_LINEcommand(cmndvalue) = True Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<BANNER>"
                        ' Validation is left entirely to condfor_bannercommand, and no value is
                        ' recorded in routvalues.
                        If condfor_bannercommand(cmndvalue) = True Then
                            flag = True
                        Else
                            flag = False
                        End If
                    Case "<NUMBER>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The string is compared with a number, so with late binding it is
                            ' converted to a number first. Only a value numerically equal to 1200
                            ' passes: 1200 is recorded and returns True, while 1201 returns False.
                            If cmndvalue = 1200 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<NUMBER1>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' CInt converts both ends of the test, and the bounds are inclusive.
                            ' "1" and "64" pass, while "0" and "65" return False.
                            If CInt(cmndvalue) >= 1 And CInt(cmndvalue) <= 64 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Metric>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The inclusive range 0 to 4294967295 is the full unsigned 32-bit
                            ' span. "4294967295" passes and "4294967296" returns False.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Delay>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is the same as for <Metric>, but it is kept as a separate
                            ' case.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<MTU>", "<Bandwidth1>"
                        flag = False
                        ' condfor_loadandreliability chooses its rule from the selector string,
                        ' here "mtub" for both tokens. On failure the loop continues, so the rest
                        ' of the table is read and False comes back at the end unless a later
                        ' matching row sets flag.
                        If condfor_loadandreliability("mtub", cmndvalue) = True Then
                            flag = True
                            ' This Exit behaves the same as falling off the end of the case: the
                            ' reader is closed and True is returned.
                            Exit Select
                        Else
                            Continue Do
                        End If
                    Case "<Load>"
                        flag = False
                        ' The "load" selector is also reused below for <Dist_Metric>, so the two
                        ' tokens accept the same values.
                        If condfor_loadandreliability("load", cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<Reliability>"
                        flag = False
                        ' A failure here does not return at once. Continue Do keeps reading rows,
                        ' and the result is only returned after the scan.
                        If condfor_loadandreliability("reliability", cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<SECONDS>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The test is strictly below 3600, with no lower bound beyond what
                            ' condtocheck_numeric enforces. "3599" is recorded and passes, while
                            ' "3600" returns False.
                            If cmndvalue < 3600 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<SECONDS1>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' This is the same bound as <SECONDS>, but an accepted value is not
                            ' written to routvalues.
                            If cmndvalue < 3600 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<MINUTES>"
                        flag = False
                        ' Minutes are validated entirely by condfor_minutes. A failure continues
                        ' the scan instead of returning immediately.
                        If condfor_minutes(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<PPP/HDLC>"
                        flag = False
                        ' condfor_ppphdlc decides acceptance, and failure falls through to the
                        ' end-of-loop return.
                        If condfor_ppphdlc(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<ANUM>", "<AGROUP>"
                        flag = False
                        ' condfor_accnum is shared with the next case. The selector "anumg" or
                        ' "anum1g" tells it which rule applies.
                        If condfor_accnum(cmndvalue, "anumg") = False Then
                            Exit Select
                        Else
                            flag = True
                        End If
                    Case "<ANUM1>", "<AGROUP1>"
                        flag = False
                        ' The "anum1g" selector picks a separate rule in the same helper for the
                        ' primed tokens.
                        If condfor_accnum(cmndvalue, "anum1g") = False Then
                            Exit Select
                        Else
                            flag = True
                        End If
                    Case "<PROT_TYPE>"
                        flag = False
                        ' protocolcheckfor_acclist serves three tokens through the selectors
                        ' "prottype", "oprtr" and "protoport".
                        If protocolcheckfor_acclist(cmndvalue, "prottype") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<OPRTR>"
                        flag = False
                        ' Operators use the "oprtr" selector, and a failure continues the loop.
                        If protocolcheckfor_acclist(cmndvalue, "oprtr") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<PROTOCOL_PORT>"
                        flag = False
                        ' Protocol ports use the "protoport" selector of the same helper.
                        If protocolcheckfor_acclist(cmndvalue, "protoport") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<PROTOCOL_PNUM>", "<weight>", "<sequence-number>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Three unrelated tokens share the inclusive range 0 to 65535. "65535"
                            ' passes and "65536" returns False.
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<PERMIT/DENY>"
                        flag = False
                        ' The Text comparison ignores case, so "PERMIT" and "Deny" pass. The exact
                        ' text typed is recorded in routvalues.
                        If StrComp(cmndvalue, "permit", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "deny", CompareMethod.Text) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<AGNUM>"
                        flag = False
                        ' An <AGNUM> value is judged by condfor_agnum alone.
                        If condfor_agnum(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<TELNET_ID>"
                        flag = False
                        ' condfor_telnetid decides acceptance, and failure continues the scan.
                        If condfor_telnetid(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<Dist_Metric>"
                        flag = False
                        ' This reuses the "load" selector, so <Dist_Metric> accepts exactly what
                        ' <Load> accepts.
                        If condfor_loadandreliability("load", cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<VLAN_NUM>"
                        flag = False
                        ' VLAN numbers use the "vlannum" selector of the shared load and
                        ' reliability helper.
                        If condfor_loadandreliability("vlannum", cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<SPEED>"
                        flag = False
                        ' There are two stages. condtocheck_alphabetic must accept the text first,
                        ' and then only "10", "100" or "auto" pass. The numeric strings are
                        ' compared exactly, and "auto" is compared without regard to case.
                        If condtocheck_alphabetic(cmndvalue) = True Then
                            If cmndvalue = "10" Or cmndvalue = "100" Or StrComp(cmndvalue, "auto", CompareMethod.Text) = 0 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<PNUM>"
                        flag = False
                        ' <PNUM> and <PNUM1> use different helpers, so their accepted formats can
                        ' differ.
                        If condfor_portnumcheck(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<PNUM1>"
                        flag = False
                        ' condfor_portnumcheck1 is the second variant of the port-number check.
                        If condfor_portnumcheck1(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If

                    Case "<DUPLEX_TYPE>"
                        flag = False
                        ' The duplex keyword is checked by condfor_duplextypecheck, and failure
                        ' continues the loop.
                        If condfor_duplextypecheck(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<HH:MM:SS>"
                        flag = False
                        ' The time layout is left to condfor_timeformatcheck.
                        If condfor_timeformatcheck(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<DAY>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 1 to 31 inclusive and is not checked against any month.
                            ' "31" is recorded and passes, while "32" returns False.
                            If cmndvalue >= 1 And cmndvalue <= 31 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<MONTH>"
                        flag = False
                        ' condfor_monthyearcheck is a multi-rule helper. It is reached here with
                        ' the selectors "month", "year", "areaid", "cost", "autosys" and
                        ' "autosysnum".
                        If condfor_monthyearcheck(cmndvalue, "month") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<YEAR>"
                        flag = False
                        ' The year uses the "year" selector of the same helper as month.
                        If condfor_monthyearcheck(cmndvalue, "year") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<MAC_ADDR>"
                        flag = False
                        ' The MAC address format is judged by condfor_macaddr.
                        If condfor_macaddr(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<VIOLAT_MODE>"
                        flag = False
                        ' The three keywords are matched without regard to case, and the typed
                        ' text is recorded.
                        If StrComp(cmndvalue, "shutdown", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "restrict", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "protect", CompareMethod.Text) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                            ' On success the loop continues instead of returning. flag stays True
                            ' while the remaining rows are read, and True is returned from the end
                            ' of the function. If the table held the token twice, the value would
                            ' be appended to routvalues twice.
                            Continue Do
                        Else
                            Continue Do
                        End If
                    Case "<MAX_MACADD>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 1 to 132 inclusive. "132" is recorded and "133" returns
                            ' False.
                            If cmndvalue >= 1 And cmndvalue <= 132 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<AREA_ID>"
                        flag = False
                        ' Area IDs use the "areaid" selector of condfor_monthyearcheck.
                        If condfor_monthyearcheck(cmndvalue, "areaid") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<PROC_ID>"
                        flag = False
                        ' This is a string comparison, so only the exact text "1" passes. "01" and
                        ' " 1" are rejected.
                        If cmndvalue = "1" Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                            ' As with <VIOLAT_MODE>, success keeps scanning, and the True is
                            ' returned after the last row.
                            Continue Do
                        Else
                            Continue Do
                        End If
                    Case "<PROC_ID1>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is inclusive 0 to 65535 and nothing is recorded.
                            ' <AS_NUMBER> below applies the same rule.
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<AS_NUMBER>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' "65535" passes and "65536" returns False.
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<local_preference>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' This is the same unsigned 32-bit span as <Metric>.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Cost>", "<isakmp_priority>"
                        flag = False
                        ' <Cost> and <isakmp_priority> share the "cost" selector, so they accept
                        ' the same values.
                        If condfor_monthyearcheck(cmndvalue, "cost") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<HELLO_TIME>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 1 to 10 inclusive. "0" and "11" return False.
                            If cmndvalue >= 1 And cmndvalue <= 10 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Port_Priority>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 0 to 255 inclusive. "256" returns False.
                            If cmndvalue >= 0 And cmndvalue <= 255 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Forward_Time>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 10 to 200 inclusive. "9" returns False.
                            If cmndvalue >= 10 And cmndvalue <= 200 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Max_Age>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 6 to 200 inclusive. "5" returns False.
                            If cmndvalue >= 6 And cmndvalue <= 200 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Diameter>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 2 to 7 inclusive. "8" returns False.
                            If cmndvalue >= 2 And cmndvalue <= 7 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<Switch_Priority>"
                        flag = False
                        ' Switch priority is judged by condfor_switchpriority, and failure
                        ' continues the loop.
                        If condfor_switchpriority(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<CLOCK_RATE>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 300 to 8000000 inclusive, and the accepted value is
                            ' recorded. "299" returns False.
                            If cmndvalue >= 300 And cmndvalue <= 8000000 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<BANDWIDTH>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 0 to 44736 inclusive, and the accepted value is
                            ' recorded. "44737" returns False.
                            If cmndvalue >= 0 And cmndvalue <= 44736 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<LMI_TYPE>"
                        flag = False
                        ' The three keywords are matched without regard to case, and the typed
                        ' text is recorded.
                        If StrComp(cmndvalue, "calranex", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "ansi", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "q933a", CompareMethod.Text) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<PROTOCOL_NAME>"
                        flag = False
                        ' "ip" in any letter case is the only accepted name.
                        If StrComp(cmndvalue, "ip", CompareMethod.Text) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<DLCI_NUM>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 16 to 1007 inclusive. "15" and "1008" return False, and
                            ' accepted values are recorded.
                            If cmndvalue >= 16 And cmndvalue <= 1007 Then
                                routvalues(rval) = cmndvalue
                                rval += 1
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<PORT_NUMBER>.<SUBINT_NUM>"
                        flag = False
                        ' The dotted port format is checked by portnumdotsubintnum. Failure
                        ' returns False at once.
                        If portnumdotsubintnum(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<PORT_NUMBER>"
                        flag = False
                        ' A plain port number is checked by portnumchecking.
                        If portnumchecking(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<SLOT_NUMBER>/<PORT_NUMBER>"
                        flag = False
                        ' The slot/port form is checked by slotnumportnumchecking.
                        If slotnumportnumchecking(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<SLOT_NUMBER>/<PORT_NUMBER>.<SUBINT_NUM>"
                        flag = False
                        ' The slot/port.subinterface form is checked by
                        ' slotnumslashportnumdotsubintnum.
                        If slotnumslashportnumdotsubintnum(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<SWITCH_TYPE>"
                        flag = False
                        ' The switch type is judged by condto_switchtype.
                        If condto_switchtype(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<SPID_NUM>"
                        flag = False
                        ' Only the length is tested, not the characters. A nine-character value
                        ' passes and is recorded, while a ten-character one returns False.
                        If Len(cmndvalue) < 10 Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<DEST_PHONE>"
                        flag = False
                        ' Both branches continue the loop. The helper result is returned only
                        ' after all remaining rows have been read.
                        If checkphonenumindialermap(cmndvalue) = True Then
                            flag = True
                            Continue Do
                        Else
                            Continue Do
                        End If
                    Case "<BROADCAST>"
                        flag = False
                        ' Binary comparison is case-sensitive, so "Broadcast" returns False. The
                        ' other keyword cases ignore case.
                        If StrComp(cmndvalue, "broadcast", CompareMethod.Binary) = 0 Then
                            flag = True
                            routvalues(rval) = cmndvalue
                            rval += 1
                            Exit Select
                        Else
                            Exit Select
                        End If
                    Case "<D_LIST_NUM>"
                        flag = False
                        ' Dialer list numbers are checked by checkfor_dialerlist, and failure
                        ' returns False at once.
                        If checkfor_dialerlist(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<PERMIT_DENY>"
                        flag = False
                        ' This token uses an underscore, unlike <PERMIT/DENY> above. It goes
                        ' through checkfor_permitdeny and records nothing here.
                        If checkfor_permitdeny(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<D_GROUP_NUM>"
                        flag = False
                        ' checkfor_dialergroupnum decides acceptance.
                        If checkfor_dialergroupnum(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<LOOPBACK_NUM>"
                        flag = False
                        ' Loopback numbers are checked by condfor_loopback.
                        If condfor_loopback(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<AUT_SYS>"
                        flag = False
                        ' This uses the "autosys" selector of condfor_monthyearcheck.
                        If condfor_monthyearcheck(cmndvalue, "autosys") = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<AUT_SYSNUM>"
                        flag = False
                        ' This uses the "autosysnum" selector of the same helper.
                        If condfor_monthyearcheck(cmndvalue, "autosysnum") = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<dotlq>"
                        flag = False
                        ' condfor_dot1q decides acceptance for the <dotlq> token as spelled.
                        If condfor_dot1q(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<SLOT_NUMBER1>/<PORT_NUMBER1>.<SUBINT_NUM1>"
                        flag = False
                        ' The second slot/port.subinterface variant uses its own helper.
                        If condfor_slotnumslashportnumdotsubintnum(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<SLOT_NUMBER1>/<PORT_NUMBER1>"
                        flag = False
                        ' The second slot/port variant is checked by
                        ' checkcondfor_slotnum1byportnum1.
                        If checkcondfor_slotnum1byportnum1(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<PORT1>"
                        flag = False
                        ' checkport1_fornat decides acceptance for <PORT1>.
                        If checkport1_fornat(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<method_list>"
                        flag = False
                        ' The comparison ignores case, and the plus sign must be present.
                        ' "TACACS+" passes and "tacacs" returns False.
                        If StrComp(cmndvalue, "tacacs+", CompareMethod.Text) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval += 1
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<LEVEL>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 0 to 15 inclusive. "16" returns False.
                            If cmndvalue >= 0 And cmndvalue <= 15 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case "<group-number>"
                        flag = False
                        ' The group number is checked by checkfor_hsrpgrpounumber.
                        If checkfor_hsrpgrpounumber(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<priority>"
                        flag = False
                        ' The priority is checked by checkfor_hsrppriority.
                        If checkfor_hsrppriority(cmndvalue) = True Then
                            flag = True
                        Else
                            Exit Select
                        End If
                    Case "<isakmp_authentication>"
                        flag = False
                        ' isakmp_policycheck serves six tokens, chosen by selector. Failures in
                        ' these six cases continue the loop instead of returning at once.
                        If isakmp_policycheck(cmndvalue, "authentication") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<isakmp_encryption>"
                        flag = False
                        ' The "encryption" selector is used here.
                        If isakmp_policycheck(cmndvalue, "encryption") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<isakmp_hash>"
                        flag = False
                        ' The "hash" selector is used here.
                        If isakmp_policycheck(cmndvalue, "hash") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<isakmp_group>"
                        flag = False
                        ' The "group" selector is used here.
                        If isakmp_policycheck(cmndvalue, "group") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<encryption_method>"
                        flag = False
                        ' The "encryption_method" selector is used here.
                        If isakmp_policycheck(cmndvalue, "encryption_method") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<authentication_method>"
                        flag = False
                        ' The "authentication_method" selector is used here.
                        If isakmp_policycheck(cmndvalue, "authentication_method") = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<transform-set-name>", "<map_name>", "<acl-num>"
                        flag = False
                        ' Three tokens share the IsAlphaNum test, so they accept the same
                        ' character set.
                        If IsAlphaNum(cmndvalue) = True Then
                            flag = True
                        Else
                            Continue Do
                        End If
                    Case "<lifetime-seconds>"
                        flag = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range is 60 to 86400 inclusive. "59" returns False.
                            If cmndvalue >= 60 And cmndvalue <= 86400 Then
                                flag = True
                            Else
                                Exit Select
                            End If
                        Else
                            Exit Select
                        End If
                    Case Else
                        ' The token is in the table but has no rule. Every matching row carries
                        ' the same token and lands here, so such a token always ends with False.
                        Continue Do
                End Select
                ' Only the first matching row whose case ends normally or by Exit Select gets
                ' here. This path closes the reader and returns straight away.
                dbrdr1.Close()
                Return flag
            Else
                ' Rows for other tokens are passed over.
                Continue Do
            End If
        Loop
        ' This point is reached when no row matched, or when every matching row ended with
        ' Continue Do.
        dbrdr1.Close()
        ' flag holds the last value assigned by a continuing case, or False if none ran.
        Return flag
    End Function

End Module
