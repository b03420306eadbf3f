Imports CCNADSim.RouterOSClass
Imports System.Math
Imports System.Management
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Partial Module modcon


    ''' <summary>
    ''' Checks one typed parameter against the placeholder it fills. tmpvalue is the placeholder
    ''' text as stored in tblevalsyntax, for example "&lt;DLCI_NUM&gt;", and cmndvalue is what the
    ''' learner typed. Returns True only when a table row carries that placeholder and the case
    ''' below for it accepts the value. A placeholder with no row, or one the Select does not
    ''' handle, gives False.
    ''' </summary>
    Function syntaxtblecheck(ByVal tmpvalue As String, ByVal cmndvalue As String) As Boolean
        ' Every row of the syntax table is read on each call. The connection con must already be
        ' open, because ExecuteReader throws on a closed connection.
        Dim cmd57 As New OleDbCommand("select * from tblevalsyntax", con)
        ' The reader is opened before the Try block. If ExecuteReader throws, no reader exists for
        ' Finally to close, and the exception goes straight to the caller.
        Dim dr27 As OleDbDataReader = cmd57.ExecuteReader
        ' Every way out of the loop passes through Finally, which closes the reader. That includes
        ' each Exit Function below and any exception thrown by a validator or by a numeric
        ' comparison on non-numeric text.
        Try

        ' Rows are read in table order, and in most cases the first matching row decides, because
        ' nearly every branch leaves with Exit Function. Branches that do not exit let the scan
        ' continue to later rows, and the last result set stands.
        Do While dr27.Read = True
            ' Item(1) is the second column of the row, since the index is zero-based. That column
            ' holds the placeholder text compared with tmpvalue.
            If dr27.Item(1) = tmpvalue Then

                ' Each case validates cmndvalue for one placeholder, or for several placeholders
                ' listed on one Case line. Placeholders on one line share a validator, so changing
                ' its rule changes all of them.
                Select Case tmpvalue
                    ' validateipaddandmask receives both the placeholder and the typed value.
                    ' Among the address cases, only this one records the accepted value in
                    ' routvalues; none of the IPv6 cases below write to it.
                    Case "<A.B.C.D>"
                        If validateipaddandmask(tmpvalue, cmndvalue) = True Then
                            syntaxtblecheck = True
                            ' Accepted values of some placeholders are appended to routvalues,
                            ' with rval as the next free slot. A rejected value is never written
                            ' and rval does not move. Only cases containing this pair of lines
                            ' record anything, so adding or removing the pair in a case shifts the
                            ' slot of every value recorded after it.
                            routvalues(rval) = cmndvalue
                            ' rval moves only after the write, so the next recorded value cannot
                            ' overwrite this one. For example, with rval at 0, an accepted address
                            ' goes to slot 0 and rval becomes 1, so the next value recorded by any
                            ' case lands in slot 1.
                            rval = rval + 1
                            Exit Function
                        Else
                            ' A rejected address ends the call at once with False. No further
                            ' table rows are read.
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<ipv6-prefix/prefixlength>"
                        syntaxtblecheck = False
                        ' validate_ipv6addresses reports its result through stripvaddr rather than
                        ' a return value, so stripvaddr must be read only after the call. A
                        ' non-empty stripvaddr means the prefix was accepted.
                        validate_ipv6addresses(cmndvalue)
                        ' In Visual Basic, a stripvaddr of Nothing compares equal to an empty
                        ' string here. Nothing therefore counts as a rejected prefix, just like
                        ' "".
                        If stripvaddr <> "" Then
                            syntaxtblecheck = True
                            ' An accepted prefix is not recorded in routvalues, and rval stays
                            ' where it was.
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<ipv6-address>"
                        ' Single IPv6 addresses under this placeholder go to
                        ' validate_ipv6add_forpingcommand. The four placeholders in the next case
                        ' use a different validator, so the two groups can accept different text.
                        If validate_ipv6add_forpingcommand(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    ' These four placeholders share one validator, so any change to its rule
                    ' applies to all of them.
                    Case "<ipv6-aclhost-address>", "<ipv6-defgateway>", "<ipv6-nexthopadd>", "<ipv6_address>"
                        ' The verdict of validate_ipv6aclhostadd is returned unchanged. Both
                        ' outcomes end the call, and nothing is recorded.
                        If validate_ipv6aclhostadd(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<ipv6>"
                        syntaxtblecheck = False
                        ' Accepts "ipv6" in any letter case. The value goes to cmndvalue1, not
                        ' routvalues, so rval does not advance for it.
                        If StrComp(UCase(cmndvalue), UCase("ipv6"), vbTextCompare) = 0 Then
                            syntaxtblecheck = True
                            ' cmndvalue1 is one shared slot rather than a list. Each accepted
                            ' <ipv6> overwrites whatever an earlier call left there, and
                            ' routvalues is not touched.
                            cmndvalue1 = cmndvalue
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                        ' Reached only after a rejection. It returns the False set in the Else
                        ' branch just above.
                        Exit Function
                    ' The validator receives the placeholder as well as the value, so <WORD> and
                    ' <list_name> each pass their own placeholder text to the same call.
                    Case "<WORD>", "<list_name>"
                        syntaxtblecheck = False
                        If validate_alphanumericchar(tmpvalue, cmndvalue) = True Then
                            syntaxtblecheck = True
                            ' Neither <WORD> nor <list_name> writes to routvalues, whatever the
                            ' verdict.
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<Pool_Name>", "<peer-group-name>"
                        ' Pool names and peer-group names go to one validator that receives only
                        ' the value. It cannot treat the two placeholders differently, so the same
                        ' text gets the same verdict under either one.
                        If condfor_poolnameand_peergroupcommand(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<Domain_Name>"
                        ' condfor_domainnamecommand alone decides. Either result is returned at
                        ' once, and no value is recorded.
                        If condfor_domainnamecommand(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<WORD1>", "<map-tag>"
                        ' As with <Pool_Name>, the validator gets only the value, so <WORD1> and
                        ' <map-tag> always agree on the same text. Both outcomes end the call.
                        If condfor_maptagandword1(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<LINE>"
                        ' condfor_LINEcommand decides for <LINE>. Both outcomes end the call, and
                        ' nothing is recorded.
                        If condfor_LINEcommand(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<BANNER>"
                        ' condfor_bannercommand decides for <BANNER>, and nothing is recorded on
                        ' either outcome.
                        If condfor_bannercommand(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                        ' Reached only after a rejection. The scan stops here with the False set
                        ' in the Else branch, so no later row is read.
                        Exit Function
                    Case "<NUMBER>"
                        ' The range cases compare the string cmndvalue with numeric literals.
                        ' Visual Basic converts the string to a number for that comparison and
                        ' throws InvalidCastException on text that is not numeric. That is why
                        ' every range test sits inside a successful condtocheck_numeric check.
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Only the value 1200 is accepted. The test is numeric, while
                            ' routvalues gets the text as typed.
                            If cmndvalue = 1200 Then
                                ' The value is recorded only after the 1200 test passes, so a
                                ' rejected <NUMBER> never reaches routvalues.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else

                                syntaxtblecheck = False
                            End If

                            ' Reached after a numeric value other than 1200, for example "1199".
                            ' The call ends with False.
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<NUMBER1>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Both ends are inclusive: 1 and 64 pass, while 0 and 65 fail.
                            If CInt(cmndvalue) >= 1 And CInt(cmndvalue) <= 64 Then
                                ' <NUMBER1> records nothing. Only the verdict is returned.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            ' Text rejected by condtocheck_numeric never reaches CInt above. CInt
                            ' throws InvalidCastException on non-numeric text.
                            Exit Function
                        End If
                    Case "<Metric>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 4294967295 is 2^32 - 1, the largest unsigned 32-bit value, so this
                            ' accepts 0 to 4294967295 inclusive. <Delay> and <local_preference>
                            ' use the same range, and <snooping-rate> uses it starting from 1.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                ' The comparison converts the text to Double, so "4294967296" is
                                ' compared as a number and rejected rather than wrapped. Nothing
                                ' is recorded for <Metric>.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    ' <Delay> repeats the <Metric> test as a separate copy. Changing the bound in
                    ' one case does not change the other.
                    Case "<Delay>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<MTU>", "<Bandwidth1>"
                        syntaxtblecheck = False
                        ' <MTU> and <Bandwidth1> share the "mtub" rule of
                        ' condfor_loadandreliability. A rejection here does not exit, so the scan
                        ' goes on to later rows, and the function ends with False unless a later
                        ' matching case sets True.
                        If condfor_loadandreliability("mtub", cmndvalue) = True Then
                            ' An accepted value ends the call at once. Neither <MTU> nor
                            ' <Bandwidth1> writes to routvalues.
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If

                    Case "<Load>"
                        syntaxtblecheck = False
                        ' The "load" rule is also used by <Dist_Metric>, so changing it changes
                        ' both placeholders.
                        If condfor_loadandreliability("load", cmndvalue) = True Then
                            ' An accepted load ends the call. A rejection leaves False, and the
                            ' reader moves on to the next row.
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<Reliability>"
                        syntaxtblecheck = False
                        ' <Reliability> uses its own "reliability" key in
                        ' condfor_loadandreliability. Like <Load>, it does not exit on rejection.
                        If condfor_loadandreliability("reliability", cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<SECONDS>"
                        syntaxtblecheck = False
                        ' Only the upper bound is tested here. Whether negative or fractional text
                        ' gets this far depends on condtocheck_numeric.
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The upper bound is exclusive: 3599 is accepted and 3600 is rejected.
                            ' <SECONDS> records the value in routvalues. <SECONDS1> applies the
                            ' same bound without recording it.
                            If cmndvalue < 3600 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If


                    Case "<SECONDS1>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Same bound as <SECONDS>, written as its own copy. A change to one
                            ' limit must be made in both cases.
                            If cmndvalue < 3600 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<MINUTES>"
                        syntaxtblecheck = False
                        ' condfor_minutes decides for <MINUTES>. A rejection does not exit, so the
                        ' reader goes on to later rows with False set.
                        If condfor_minutes(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<PPP/HDLC>"
                        syntaxtblecheck = False
                        ' condfor_ppphdlc decides the encapsulation keyword. As with <MINUTES>, a
                        ' rejection does not end the scan.
                        If condfor_ppphdlc(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<ANUM>", "<AGROUP>"
                        syntaxtblecheck = False
                        ' <ANUM> and <AGROUP> both use the "anumg" key of condfor_accnum, so the
                        ' two placeholders share one rule. Both outcomes end the call.
                        If condfor_accnum(cmndvalue, "anumg") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<ANUM1>", "<AGROUP1>"
                        syntaxtblecheck = False
                        ' The "anum1g" key selects a rule in condfor_accnum separate from the
                        ' "anumg" rule used for <ANUM>. Both outcomes end the call here too.
                        If condfor_accnum(cmndvalue, "anum1g") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<PROT_TYPE>"
                        syntaxtblecheck = False
                        ' protocolcheckfor_acclist takes its rule from the second argument. This
                        ' case and the next three pass "prottype", "prottype1", "oprtr" and
                        ' "protoport", and none of the four exits on rejection.
                        If protocolcheckfor_acclist(cmndvalue, "prottype") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<PROT_TYPE1>"
                        syntaxtblecheck = False
                        ' The "prottype1" key is checked separately from "prottype", so
                        ' <PROT_TYPE> and <PROT_TYPE1> can accept different words.
                        If protocolcheckfor_acclist(cmndvalue, "prottype1") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<OPRTR>"
                        syntaxtblecheck = False
                        ' The operator word is checked under the "oprtr" key. Nothing is recorded
                        ' on either outcome.
                        If protocolcheckfor_acclist(cmndvalue, "oprtr") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If

                    Case "<PROTOCOL_PORT>"
                        syntaxtblecheck = False
                        ' An accepted value under the "protoport" key ends the call. A rejected
                        ' one leaves False and lets the scan go on.
                        If protocolcheckfor_acclist(cmndvalue, "protoport") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<PROTOCOL_PNUM>", "<weight>", "<sequence-number>"

                        syntaxtblecheck = False
                        ' All three placeholders share this one numeric test, so a weight, a
                        ' sequence number and a protocol number get the same range. For example,
                        ' "65536" fails for each of them.
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 65535 is 2^16 - 1, the largest unsigned 16-bit value, so 0 to 65535
                            ' inclusive passes. <PROC_ID1> and <AS_NUMBER> use the same range.
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<PERMIT/DENY>"
                        syntaxtblecheck = False
                        ' Either keyword passes in any letter case. routvalues gets the text as
                        ' typed, not a normalised form.
                        If StrComp(cmndvalue, "permit", vbTextCompare) = 0 Or StrComp(cmndvalue, "deny", vbTextCompare) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            ' Any other word ends the call with False. <PERMIT_DENY>, a separate
                            ' placeholder, is checked by checkfor_permitdeny instead of this
                            ' inline test.
                            Exit Function
                        End If
                    Case "<vlan-membership>"
                        syntaxtblecheck = False
                        ' Only the single word "vlan-membership" passes, in any letter case, and
                        ' it is recorded as typed.
                        If StrComp(cmndvalue, "vlan-membership", vbTextCompare) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<AGNUM>"
                        syntaxtblecheck = False
                        ' condfor_agnum decides. A rejection leaves False and lets the scan
                        ' continue.
                        If condfor_agnum(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If

                    Case "<TELNET_ID>"
                        syntaxtblecheck = False
                        ' condfor_telnetid decides. As with <AGNUM>, a rejection does not exit.
                        If condfor_telnetid(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<Dist_Metric>"
                        syntaxtblecheck = False
                        ' Uses the same "load" rule as <Load>, not a rule of its own.
                        If condfor_loadandreliability("load", cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<VLAN_NUM>"
                        syntaxtblecheck = False
                        ' <VLAN_NUM> and <vlan-id> pass the different keys "vlannum" and "vlanid".
                        ' Their accepted values can therefore differ even though one function
                        ' checks both.
                        If condfor_loadandreliability("vlannum", cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<vlan-id>"
                        syntaxtblecheck = False
                        ' A rejected <vlan-id> does not end the call. The reader moves on with
                        ' False set.
                        If condfor_loadandreliability("vlanid", cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<vlan-range>"
                        syntaxtblecheck = False
                        ' A range of VLANs goes to condfor_vlanrangechecking, not to either
                        ' single-ID rule above. Nothing is recorded.
                        If condfor_vlanrangechecking(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<SPEED>"
                        syntaxtblecheck = False
                        ' The value must pass condtocheck_alphabetic before it is compared with
                        ' the three allowed speeds. If that check rejects a value, it fails here
                        ' even when it is "10" or "100".
                        If condtocheck_alphabetic(cmndvalue) = True Then
                            ' "10" and "100" must match exactly as strings, so "010" fails. Only
                            ' "auto" is compared without regard to letter case.
                            If cmndvalue = "10" Or cmndvalue = "100" Or StrComp(cmndvalue, "auto", vbTextCompare) = 0 Then
                                ' An accepted speed is recorded exactly as typed, so "AUTO" and
                                ' "auto" are stored as different text.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<PNUM>"
                        syntaxtblecheck = False
                        ' <PNUM> and <PNUM1> use two separate validators, condfor_portnumcheck and
                        ' condfor_portnumcheck1. Neither case exits on rejection.
                        If condfor_portnumcheck(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<PNUM1>"
                        syntaxtblecheck = False
                        ' A rejected <PNUM1> leaves False and does not stop the scan.
                        If condfor_portnumcheck1(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If


                    Case "<DUPLEX_TYPE>"
                        syntaxtblecheck = False
                        ' condfor_duplextypecheck decides the duplex keyword. Nothing is recorded.
                        If condfor_duplextypecheck(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<HH:MM:SS>"
                        syntaxtblecheck = False
                        ' The whole time string is handed to condfor_timeformatcheck. This
                        ' function does not split it into hours, minutes and seconds itself.
                        If condfor_timeformatcheck(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If

                    Case "<DAY>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 1 to 31 inclusive. Accepted values are recorded.
                            If cmndvalue >= 1 And cmndvalue <= 31 Then
                                ' An accepted day is recorded. <MONTH> and <YEAR> below record
                                ' nothing in this function. For example, "0" and "32" fail before
                                ' reaching this line.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<MONTH>"
                        syntaxtblecheck = False
                        ' condfor_monthyearcheck takes its rule from the second argument: "month"
                        ' here, and "year", "areaid", "cost", "autosys" and "autosysnum" in later
                        ' cases.
                        If condfor_monthyearcheck(cmndvalue, "month") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<YEAR>"
                        syntaxtblecheck = False
                        ' A rejected year does not exit, so the scan continues with False set.
                        If condfor_monthyearcheck(cmndvalue, "year") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<MAC_ADDR>"
                        syntaxtblecheck = False
                        ' condfor_macaddr checks the whole address in one call. A rejection does
                        ' not end the scan.
                        If condfor_macaddr(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<VIOLAT_MODE>"
                        syntaxtblecheck = False
                        ' This case has no Exit Function. After a verdict the scan goes on, and
                        ' the result set here is returned unless a later matching row changes it.
                        ' All three modes pass in any letter case and are recorded as typed.
                        If StrComp(cmndvalue, "shutdown", vbTextCompare) = 0 Or StrComp(cmndvalue, "restrict", vbTextCompare) = 0 Or StrComp(cmndvalue, "protect", vbTextCompare) = 0 Then
                            ' Because this case never exits, a second table row with this
                            ' placeholder runs it again. That records the same mode a second time
                            ' and moves rval twice.
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<MAX_MACADD>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 1 to 132 inclusive. Accepted values are recorded.
                            If cmndvalue >= 1 And cmndvalue <= 132 Then
                                ' An accepted count, for example "132", is recorded. "133" fails
                                ' and ends the call.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<AREA_ID>"
                        syntaxtblecheck = False
                        ' The "areaid" key selects the area rule. Nothing is recorded, and a
                        ' rejection lets the scan continue.
                        If condfor_monthyearcheck(cmndvalue, "areaid") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If

                    Case "<PROC_ID>"
                        syntaxtblecheck = False
                        ' This is a plain string comparison, so only the exact text "1" passes,
                        ' and "01" or " 1" fail. No Exit Function follows, so the scan continues
                        ' with the result already set.
                        If cmndvalue = "1" Then
                            ' This case never exits either, so each further table row carrying
                            ' <PROC_ID> records "1" again and advances rval once more.
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<PROC_ID1>"
                        syntaxtblecheck = False
                        ' <PROC_ID1> accepts a numeric range where <PROC_ID> accepts only "1". It
                        ' records nothing, and both outcomes end the call.
                        If condtocheck_numeric(cmndvalue) = True Then
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<AS_NUMBER>"
                        syntaxtblecheck = False
                        ' <AS_NUMBER> has its own copy of the 0 to 65535 test. Changing its bound
                        ' leaves <PROC_ID1> untouched.
                        If condtocheck_numeric(cmndvalue) = True Then
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<local_preference>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' <local_preference> repeats the <Metric> comparison as a separate
                            ' copy. Nothing is recorded.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    ' Three placeholders share the "cost" rule of condfor_monthyearcheck. That
                    ' function picks its rule from the second argument, not from the placeholder.
                    Case "<Cost>", "<isakmp_priority>", "<seq_num>"
                        syntaxtblecheck = False
                        If condfor_monthyearcheck(cmndvalue, "cost") = True Then
                            syntaxtblecheck = True
                            ' An accepted value ends the call. A rejection does not, so the reader
                            ' moves on with False set.
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<HELLO_TIME>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Like the numeric cases below, both ends are inclusive: 1 to 10 here,
                            ' 10 to 200 for <Forward_Time>, 6 to 200 for <Max_Age>, and 2 to 7 for
                            ' <Diameter>.
                            If cmndvalue >= 1 And cmndvalue <= 10 Then
                                ' For example, "10" passes and "11" ends the call with False.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<Port_Priority>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 0 to 255 inclusive, the range of one byte.
                            If cmndvalue >= 0 And cmndvalue <= 255 Then
                                ' For example, "255" passes and "256" fails.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<Forward_Time>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' For example, "9" fails and "10" passes. Nothing is recorded for
                            ' <Forward_Time>.
                            If cmndvalue >= 10 And cmndvalue <= 200 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<Max_Age>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' For example, "5" fails and "6" passes.
                            If cmndvalue >= 6 And cmndvalue <= 200 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<Diameter>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' For example, "8" fails and "7" passes.
                            If cmndvalue >= 2 And cmndvalue <= 7 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<Switch_Priority>"
                        syntaxtblecheck = False
                        ' condfor_switchpriority decides. Unlike the numeric spanning-tree cases
                        ' around it, a rejection here does not exit.
                        If condfor_switchpriority(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<CLOCK_RATE>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 300 to 8000000 inclusive. An accepted rate is recorded.
                            If cmndvalue >= 300 And cmndvalue <= 8000000 Then
                                ' The rate is recorded as typed text once it lies in range. For
                                ' example, "300" is recorded and "299" ends the call with False.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<BANDWIDTH>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 0 to 44736 inclusive. An accepted value is recorded.
                            If cmndvalue >= 0 And cmndvalue <= 44736 Then
                                ' <BANDWIDTH> records its value. <Bandwidth1>, earlier, uses the
                                ' "mtub" rule and records nothing. For example, "44737" fails
                                ' here.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<LMI_TYPE>"
                        syntaxtblecheck = False
                        ' Each of the three LMI names passes in any letter case and is recorded as
                        ' typed. Any other word ends the call with False.
                        If StrComp(cmndvalue, "calranex", vbTextCompare) = 0 Or StrComp(cmndvalue, "ansi", vbTextCompare) = 0 Or StrComp(cmndvalue, "q933a", vbTextCompare) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<PROTOCOL_NAME>"
                        syntaxtblecheck = False
                        ' Only "ip" passes, in any letter case, and it is recorded.
                        If StrComp(cmndvalue, "ip", vbTextCompare) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<DLCI_NUM>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 16 to 1007 inclusive. Values below 16 or above 1007 fail.
                            If cmndvalue >= 16 And cmndvalue <= 1007 Then
                                ' An accepted DLCI is recorded as typed, so "016" would be stored
                                ' with its leading zero if condtocheck_numeric lets it through.
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<PORT_NUMBER>.<SUBINT_NUM>"
                        syntaxtblecheck = False
                        ' Each interface-number placeholder below has its own validator. This
                        ' function only relays the verdict and records nothing for any of them.
                        If portnumdotsubintnum(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<PORT_NUMBER>"
                        syntaxtblecheck = False
                        ' portnumchecking decides for <PORT_NUMBER>. Both outcomes end the call.
                        If portnumchecking(cmndvalue) = True Then

                            syntaxtblecheck = True
                            Exit Function
                        Else

                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<SLOT_NUMBER>/<PORT_NUMBER>"
                        syntaxtblecheck = False
                        ' slotnumportnumchecking decides for the slot/port form. Both outcomes end
                        ' the call.
                        If slotnumportnumchecking(cmndvalue) = True Then

                            syntaxtblecheck = True
                            Exit Function
                        Else

                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<SLOT_NUMBER>/<PORT_NUMBER>.<SUBINT_NUM>"
                        syntaxtblecheck = False
                        ' The slot/port/subinterface form goes to slotnumslashportnumdotsubintnum,
                        ' separate from the two-part check above.
                        If slotnumslashportnumdotsubintnum(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<SWITCH_TYPE>"
                        syntaxtblecheck = False
                        ' condto_switchtype decides. Both outcomes end the call, and nothing is
                        ' recorded.
                        If condto_switchtype(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<SPID_NUM>"
                        syntaxtblecheck = False
                        ' Only the length is tested. Any text shorter than 10 characters passes,
                        ' including an empty string. Ten or more characters fail with the False
                        ' set just above.
                        If Len(cmndvalue) >= 10 Then
                            Exit Function
                        Else
                            ' A value under 10 characters, for example "12345", is recorded and
                            ' rval advances.
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                        End If
                        ' Reached only after the value was accepted, so it returns True.
                        Exit Function
                    Case "<DEST_PHONE>"
                        syntaxtblecheck = False
                        ' Neither branch exits, so the scan carries on to later rows after this
                        ' test. The result set here is what the function returns unless a later
                        ' matching row changes it.
                        If checkphonenumindialermap(cmndvalue) = True Then
                            ' checkphonenumindialermap decides. As with <VIOLAT_MODE>, a repeated
                            ' table row with this placeholder runs the check again.
                            syntaxtblecheck = True
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<BROADCAST>"
                        syntaxtblecheck = False
                        ' Unlike the other keyword cases, this comparison is case-sensitive
                        ' (vbBinaryCompare). "broadcast" passes and "Broadcast" fails.
                        If StrComp(cmndvalue, "broadcast", vbBinaryCompare) = 0 Then
                            syntaxtblecheck = True
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<D_LIST_NUM>"
                        syntaxtblecheck = False
                        ' The dialer list number, the permit/deny keyword and the dialer group
                        ' number each go to their own checkfor_ function. Every outcome of these
                        ' three cases ends the call.
                        If checkfor_dialerlist(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<PERMIT_DENY>"
                        syntaxtblecheck = False
                        ' <PERMIT_DENY> uses checkfor_permitdeny rather than the inline keyword
                        ' test of <PERMIT/DENY>. The two placeholders can accept different text,
                        ' and only <PERMIT/DENY> records its value here.
                        If checkfor_permitdeny(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<D_GROUP_NUM>"
                        syntaxtblecheck = False
                        ' checkfor_dialergroupnum decides for <D_GROUP_NUM>. Nothing is recorded.
                        If checkfor_dialergroupnum(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<LOOPBACK_NUM>"
                        syntaxtblecheck = False
                        ' condfor_loopback decides. Both outcomes end the call.
                        If condfor_loopback(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<AUT_SYS>"
                        syntaxtblecheck = False
                        ' The "autosys" and "autosysnum" keys select two separate rules. Unlike
                        ' the month and year cases, both exit on rejection.
                        If condfor_monthyearcheck(cmndvalue, "autosys") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<AUT_SYSNUM>"
                        syntaxtblecheck = False
                        ' A rejected <AUT_SYSNUM> ends the call with False. No further row is
                        ' read.
                        If condfor_monthyearcheck(cmndvalue, "autosysnum") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<dotlq>"
                        syntaxtblecheck = False
                        ' The Case text must match the stored placeholder character for character.
                        ' condfor_dot1q checks the value.
                        If condfor_dot1q(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<SLOT_NUMBER1>/<PORT_NUMBER1>.<SUBINT_NUM1>"
                        syntaxtblecheck = False
                        ' The "1" variants of the slot/port placeholders use their own condfor_
                        ' and checkcondfor_ validators, separate from those above, so their rules
                        ' can differ.
                        If condfor_slotnumslashportnumdotsubintnum(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<SLOT_NUMBER1>/<PORT_NUMBER1>"
                        syntaxtblecheck = False
                        ' checkcondfor_slotnum1byportnum1 decides the two-part form. Both outcomes
                        ' end the call.
                        If checkcondfor_slotnum1byportnum1(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<PORT1>"
                        syntaxtblecheck = False
                        ' checkport1_fornat decides for <PORT1>. Both outcomes end the call.
                        If checkport1_fornat(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<group-number>"
                        syntaxtblecheck = False
                        ' <group-number> and <priority> each have their own validator. Neither
                        ' records anything.
                        If checkfor_hsrpgrpounumber(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<priority>"
                        syntaxtblecheck = False
                        ' checkfor_hsrppriority decides. A rejection ends the call with False.
                        If checkfor_hsrppriority(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<method_list>"
                        syntaxtblecheck = False
                        ' "tacacs+" includes the plus sign. Both names pass in any letter case and
                        ' are recorded as typed.
                        If StrComp(cmndvalue, "tacacs+", vbTextCompare) = 0 Or StrComp(cmndvalue, "radius", vbTextCompare) = 0 Then
                            ' With rval at its current slot, "RADIUS" would be stored exactly as
                            ' typed there, and rval then moves one slot on.
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<LEVEL>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then

                            ' 0 to 15 inclusive. A value outside that range falls through to the
                            ' Exit Function below with False.
                            If cmndvalue >= 0 And cmndvalue <= 15 Then
                                ' For example, "15" passes and "16" fails.
                                syntaxtblecheck = True
                                Exit Function
                            Else

                                syntaxtblecheck = False
                            End If
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<isakmp_authentication>"
                        syntaxtblecheck = False
                        ' isakmp_policycheck picks its rule from the second argument. Each isakmp
                        ' case below passes a different key to the same function.
                        If isakmp_policycheck(cmndvalue, "authentication") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<isakmp_encryption>"
                        syntaxtblecheck = False
                        ' None of the isakmp cases exits on rejection. A rejected value leaves
                        ' False, and the reader moves to the next row.
                        If isakmp_policycheck(cmndvalue, "encryption") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<isakmp_hash>"
                        syntaxtblecheck = False
                        If isakmp_policycheck(cmndvalue, "hash") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<isakmp_group>"
                        syntaxtblecheck = False
                        If isakmp_policycheck(cmndvalue, "group") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<encryption_method>"
                        syntaxtblecheck = False
                        ' The "encryption_method" and "authentication_method" keys are passed
                        ' separately from "encryption" and "authentication" above, so each pair
                        ' can follow different rules.
                        If isakmp_policycheck(cmndvalue, "encryption_method") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<authentication_method>"
                        syntaxtblecheck = False
                        If isakmp_policycheck(cmndvalue, "authentication_method") = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<transform-set-name>", "<map_name>", "<acl-num>"
                        syntaxtblecheck = False
                        ' The same alphanumeric test covers all three placeholders, with no
                        ' per-placeholder length or range.
                        If IsAlphaNum(cmndvalue) = True Then
                            ' IsAlphaNum gives the verdict. Nothing is recorded, and a rejection
                            ' does not exit.
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<lifetime-seconds>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 60 to 86400 inclusive, where 86400 is 24 × 60 × 60, one day in
                            ' seconds. A rejection here does not exit, so the scan goes on to
                            ' later rows.
                            If cmndvalue >= 60 And cmndvalue <= 86400 Then
                                ' For example, "59" fails and "86400" passes.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                            End If
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<min-passwd-length>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 0 to 16 inclusive. A rejection does not exit, so the scan continues.
                            If cmndvalue >= 0 And cmndvalue <= 16 Then
                                ' For example, "16" passes and "17" leaves False without ending
                                ' the scan.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                            End If
                        Else
                            syntaxtblecheck = False
                        End If
                    Case "<trap_level>"
                        syntaxtblecheck = False
                        ' The three syslog placeholders each use their own condfor_ function, and
                        ' each of the three cases exits on either outcome.
                        If condfor_syslogserverlevel(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<facility_type>"
                        syntaxtblecheck = False
                        ' condfor_syslogsfacilitytype decides the facility. Nothing is recorded.
                        If condfor_syslogsfacilitytype(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<type>"
                        syntaxtblecheck = False
                        ' condfor_syslogstimestamp decides for <type>. Both outcomes end the call.
                        If condfor_syslogstimestamp(cmndvalue) = True Then
                            syntaxtblecheck = True
                            Exit Function
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<stratum-number>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 1 to 15 inclusive.
                            If cmndvalue >= 1 And cmndvalue <= 15 Then
                                ' For example, "0" and "16" fail, while "1" and "15" pass.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If
                    Case "<snooping-rate>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The lower bound here is 1, so "0" is rejected, although <Metric>
                            ' accepts it.
                            If cmndvalue >= 1 And cmndvalue <= 4294967295 Then
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                    Case "<modulus-key>"
                        syntaxtblecheck = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 360 to 4096 inclusive.
                            If cmndvalue >= 360 And cmndvalue <= 4096 Then
                                ' For example, "359" and "4097" fail, while "360" and "4096" pass.
                                syntaxtblecheck = True
                                Exit Function
                            Else
                                syntaxtblecheck = False
                                Exit Function
                            End If
                        Else
                            syntaxtblecheck = False
                            Exit Function
                        End If

                End Select

            End If

        Loop
        ' Reached only when no branch exited: no row matched, the placeholder is not handled by
        ' the Select, or a branch without Exit Function ran. The function then returns the last
        ' value set, or False if none was set.
        Finally
            ' This runs on every exit from the Try block, whether a branch leaves early or the
            ' loop ends, so the reader is closed before the function returns.
            dr27.Close()
        End Try

    End Function
End Module
