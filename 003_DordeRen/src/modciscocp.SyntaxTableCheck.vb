Imports System.Text.RegularExpressions
Imports System.Windows.Forms.ListView
Imports Microsoft
Imports System.Security.AccessControl
Partial Module modciscocp
    ''' <summary>
    ''' Returns True when cmndvalue is valid for placeholder tmpvalue and False otherwise, including
    ''' when no table row names the placeholder. The table works as a list of known placeholders: a
    ''' Case below is only reached if some row lists its token, and a listed token with no Case
    ''' leaves the result False. Most branches return at once. Others return only on success, for
    ''' example &lt;MTU&gt;, &lt;MINUTES&gt; and &lt;PNUM&gt;; on failure they fall out of the
    ''' Select, the loop moves on to the next row, and the final Return gives False.
    ''' </summary>
    Public Function syntaxtblecheck(ByVal tmpvalue As String, ByVal cmndvalue As String) As Boolean
        ' The query uses select *, so the placeholder is read by position and must stay the
        ' table's second column (index 1). Adding or reordering columns in front of it would
        ' change what is compared.
        Dim cmd As New OleDb.OleDbCommand("select * from tblevalsyntax", con)
        Dim rdr As OleDb.OleDbDataReader
        ' flg holds the helper result in the branches that use one. retvalue starts False, and
        ' that is what the call returns when no row matches.
        Dim flg As Boolean
        Dim retvalue As Boolean
        ' The reader is opened before the Try, so an exception here leaves nothing to close.
        ' ExecuteReader requires con to be open already.
        rdr = cmd.ExecuteReader
        ' Finally also runs on each Return inside the loop, so the reader is closed whichever
        ' branch ends the call.
        Try
        ' Rows are scanned until a branch returns. A placeholder listed in more than one row is
        ' checked once per matching row.
        While rdr.Read
            ' The column value is compared with the whole placeholder token, angle brackets
            ' included. For example, a row holding <DAY> matches only when tmpvalue is exactly
            ' <DAY>; a row holding DAY without brackets would not.
            If rdr(1) = tmpvalue Then
                ' Only tmpvalue chooses the rule. The matching row supplies nothing except the
                ' proof that the placeholder is listed.
                Select Case tmpvalue
                    Case "<A.B.C.D>"
                        ' validateipaddandmask receives the placeholder as well as the value. Only
                        ' a True result is recorded in routvalues.
                        flg = validateipaddandmask(tmpvalue, cmndvalue)
                        If flg = True Then
                            retvalue = True
                            ' rval is the next free slot in routvalues. Storing the accepted value
                            ' there and then advancing rval keeps recorded values in the order
                            ' they were checked, and every recording branch below repeats this
                            ' pattern.
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                        Else
                            retvalue = False
                            Return retvalue
                        End If
                        Return retvalue
                    Case "<ipv6-prefix/prefixlength>"
                        retvalue = False
                        ' Any return value of this call is ignored. The branch instead treats a
                        ' non-empty shared stripvaddr after the call as success, so the call must
                        ' come before the test.
                        validate_ipv6addresses(cmndvalue)
                        If stripvaddr <> "" Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<ipv6-address>"
                        ' Addresses for this placeholder use the ping-command check, which is
                        ' separate from the rule shared by the four host, gateway and next-hop
                        ' placeholders below.
                        flg = validate_ipv6add_forpingcommand(cmndvalue)
                        If flg = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    ' Four placeholders share one helper, so a change to validate_ipv6aclhostadd
                    ' changes what all four accept.
                    Case "<ipv6-aclhost-address>", "<ipv6-defgateway>", "<ipv6-nexthopadd>", "<ipv6_address>"
                        flg = validate_ipv6aclhostadd(cmndvalue)
                        If flg = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<ipv6>"
                        retvalue = False
                        ' Compare mode 1 is text comparison, so ipv6 is matched in any letter
                        ' case, for example IPv6. The accepted text is kept in the shared
                        ' cmndvalue1, not in routvalues.
                        If StrComp(UCase(cmndvalue), UCase("ipv6"), 1) = 0 Then
                            retvalue = True
                            cmndvalue1 = cmndvalue
                        End If
                        Return retvalue
                    Case "<WORD>", "<list_name>"
                        flg = False
                        retvalue = False
                        ' Unlike the other shared-rule cases, this helper is passed the
                        ' placeholder as well as the value.
                        flg = validate_alphanumericchar(tmpvalue, cmndvalue)
                        If flg = True Then retvalue = True
                        Return retvalue
                    ' The cases from here to <BANNER> each delegate to a single helper and return
                    ' its result, whether True or False.
                    Case "<Pool_Name>", "<peer-group-name>"
                        If condfor_poolnameand_peergroupcommand(cmndvalue) = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<Domain_Name>"
                        If condfor_domainnamecommand(cmndvalue) = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<WORD1>", "<map-tag>"
                        If condfor_maptagandword1(cmndvalue) = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<LINE>"
                        If condfor_LINEcommand(cmndvalue) = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<BANNER>"
                        If condfor_bannercommand(cmndvalue) = True Then
                            retvalue = True
                        Else
                            retvalue = False
                        End If
                        Return retvalue
                    Case "<NUMBER>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' With Option Strict off, the String is converted to a number for this
                            ' comparison. Only 1200 passes, so 1200 is accepted and recorded while
                            ' 1000 is rejected.
                            If cmndvalue = 1200 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<NUMBER1>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range 1 to 64 is inclusive, so 64 passes and 65 fails. A numeric
                            ' string beyond the Integer range makes CInt throw OverflowException,
                            ' which leaves the function after Finally closes the reader.
                            If CInt(cmndvalue) >= 1 And CInt(cmndvalue) <= 64 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Metric>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 4294967295 is the largest unsigned 32-bit value, so 0 passes and
                            ' 4294967296 fails. And evaluates both comparisons, converting the
                            ' string each time.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Delay>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' This is the same 0 to 4294967295 range as <Metric>, and nothing is
                            ' recorded.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<MTU>", "<Bandwidth1>"
                        retvalue = False
                        ' <MTU> and <Bandwidth1> share the mtub mode of
                        ' condfor_loadandreliability. On failure there is no Return, so control
                        ' leaves the Select and the row loop continues toward the final Return.
                        flg = condfor_loadandreliability("mtub", cmndvalue)
                        If flg = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<Load>"
                        retvalue = False
                        ' The load mode is also used by <Dist_Metric> below, so both placeholders
                        ' accept the same values.
                        flg = condfor_loadandreliability("load", cmndvalue)
                        If flg = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<Reliability>"
                        retvalue = False
                        ' Only a True result returns here; a failure falls through like <MTU>.
                        flg = condfor_loadandreliability("reliability", cmndvalue)
                        If flg = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<SECONDS>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Only an upper bound is tested here: 3599 is accepted and recorded,
                            ' and 3600 is rejected.
                            If cmndvalue < 3600 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<SECONDS1>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' This is the same test as <SECONDS>, but the value is not recorded in
                            ' routvalues.
                            If cmndvalue < 3600 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<MINUTES>"
                        retvalue = False
                        ' A failed check has no Return here, so the loop continues and the final
                        ' Return gives False.
                        If condfor_minutes(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<PPP/HDLC>"
                        retvalue = False
                        ' As with <MINUTES>, only success returns directly.
                        If condfor_ppphdlc(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<ANUM>", "<AGROUP>"
                        retvalue = False
                        ' The anumg mode serves <ANUM> and <AGROUP>. The 1-suffixed placeholders
                        ' below use anum1g, so the two pairs can accept different values.
                        If condfor_accnum(cmndvalue, "anumg") = True Then
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<ANUM1>", "<AGROUP1>"
                        retvalue = False
                        If condfor_accnum(cmndvalue, "anum1g") = True Then
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<PROT_TYPE>"
                        retvalue = False
                        ' The three access-list placeholders share protocolcheckfor_acclist, and
                        ' the mode string chooses the rule. Each returns only on success.
                        If protocolcheckfor_acclist(cmndvalue, "prottype") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<OPRTR>"
                        retvalue = False
                        If protocolcheckfor_acclist(cmndvalue, "oprtr") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<PROTOCOL_PORT>"
                        retvalue = False
                        If protocolcheckfor_acclist(cmndvalue, "protoport") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<PROTOCOL_PNUM>", "<weight>", "<sequence-number>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range 0 to 65535 is inclusive, which is any unsigned 16-bit
                            ' value. Three placeholders share it, and none of them records the
                            ' value.
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                retvalue = True

                            End If
                        End If
                        Return retvalue
                    Case "<PERMIT/DENY>"
                        retvalue = False
                        ' Compare mode 1 makes both keywords case-insensitive, so PERMIT is
                        ' accepted and stored exactly as typed.
                        If StrComp(cmndvalue, "permit", 1) = 0 Or StrComp(cmndvalue, "deny", 1) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<AGNUM>"
                        retvalue = False
                        ' <AGNUM> and <TELNET_ID> each use their own helper and return only on
                        ' success.
                        If condfor_agnum(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<TELNET_ID>"
                        retvalue = False
                        If condfor_telnetid(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<Dist_Metric>"
                        retvalue = False
                        ' This is the same load mode as <Load>, so a value accepted for one is
                        ' accepted for the other.
                        flg = condfor_loadandreliability("load", cmndvalue)
                        If flg = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<VLAN_NUM>"
                        retvalue = False
                        ' The vlannum mode of the same multi-mode helper decides this range.
                        flg = condfor_loadandreliability("vlannum", cmndvalue)
                        If flg = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<SPEED>"
                        retvalue = False
                        If condtocheck_alphabetic(cmndvalue) = True Then
                            ' The value must pass condtocheck_alphabetic and then be exactly 10 or
                            ' 100, or auto in any case. The number tests are string equality, so
                            ' 010 fails.
                            If cmndvalue = "10" Or cmndvalue = "100" Or StrComp(cmndvalue, "auto", 1) = 0 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<PNUM>"
                        retvalue = False
                        ' <PNUM> and <PNUM1> use separate helpers, so the two port formats can
                        ' differ.
                        If condfor_portnumcheck(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<PNUM1>"
                        retvalue = False
                        If condfor_portnumcheck1(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<DUPLEX_TYPE>"
                        retvalue = False
                        If condfor_duplextypecheck(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<HH:MM:SS>"
                        retvalue = False
                        ' Each of these single-helper cases falls through on failure rather than
                        ' returning False directly.
                        If condfor_timeformatcheck(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<DAY>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Any day from 1 to 31 inclusive passes, because no month is known
                            ' here. For example, 31 is accepted and recorded, and 0 or 32 is
                            ' rejected.
                            If cmndvalue >= 1 And cmndvalue <= 31 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<MONTH>"
                        retvalue = False
                        ' condfor_monthyearcheck is a multi-mode helper whose mode string chooses
                        ' the rule. It also serves <AREA_ID>, <Cost>, <isakmp_priority>, <AUT_SYS>
                        ' and <AUT_SYSNUM> below.
                        If condfor_monthyearcheck(cmndvalue, "month") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<YEAR>"
                        retvalue = False
                        If condfor_monthyearcheck(cmndvalue, "year") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<MAC_ADDR>"
                        retvalue = False
                        If condfor_macaddr(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<VIOLAT_MODE>"
                        retvalue = False
                        ' This branch has no Return. On success retvalue stays True and the loop
                        ' keeps reading rows, so the value is recorded once per matching row and
                        ' the True comes back through the final Return.
                        If StrComp(cmndvalue, "shutdown", 1) = 0 Or StrComp(cmndvalue, "restrict", 1) = 0 Or StrComp(cmndvalue, "protect", 1) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                        End If
                    Case "<MAX_MACADD>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range 1 to 132 is inclusive, and only an accepted value is
                            ' recorded.
                            If cmndvalue >= 1 And cmndvalue <= 132 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<AREA_ID>"
                        retvalue = False
                        If condfor_monthyearcheck(cmndvalue, "areaid") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<PROC_ID>"
                        retvalue = False
                        ' This is an exact string comparison, so 1 is accepted and 01 is rejected.
                        ' Exit Select ends only this branch; the row loop continues and the final
                        ' Return yields the True.
                        If cmndvalue = "1" Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                            Exit Select
                        End If
                    Case "<PROC_ID1>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' <PROC_ID1> and <AS_NUMBER> apply the same 0 to 65535 range without
                            ' recording.
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<AS_NUMBER>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            If cmndvalue >= 0 And cmndvalue <= 65535 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue

                    Case "<local_preference>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' This uses the unsigned 32-bit range shared with <Metric> and
                            ' <Delay>.
                            If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Cost>", "<isakmp_priority>"
                        retvalue = False
                        ' The cost mode is shared with <isakmp_priority>, so both accept the same
                        ' values.
                        If condfor_monthyearcheck(cmndvalue, "cost") = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<HELLO_TIME>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Ranges in the following numeric cases are inclusive, and none of
                            ' them records the value. Here 1 and 10 pass, and 11 fails.
                            If cmndvalue >= 1 And cmndvalue <= 10 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Port_Priority>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            If cmndvalue >= 0 And cmndvalue <= 255 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Forward_Time>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 10 and 200 pass; 9 and 201 fail.
                            If cmndvalue >= 10 And cmndvalue <= 200 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Max_Age>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The lower bound is 6, so 5 fails and 6 passes.
                            If cmndvalue >= 6 And cmndvalue <= 200 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Diameter>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' Only 2 through 7 pass, six values in all.
                            If cmndvalue >= 2 And cmndvalue <= 7 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<Switch_Priority>"
                        retvalue = False
                        If condfor_switchpriority(cmndvalue) = True Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<CLOCK_RATE>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range 300 to 8000000 is inclusive, and accepted values are
                            ' recorded, for example 64000.
                            If cmndvalue >= 300 And cmndvalue <= 8000000 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<BANDWIDTH>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 0 through 44736 is accepted and recorded; 44737 is rejected.
                            If cmndvalue >= 0 And cmndvalue <= 44736 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<LMI_TYPE>"
                        retvalue = False
                        ' Compare mode 1 accepts the three keywords in any letter case and records
                        ' the text as typed.
                        If StrComp(cmndvalue, "calranex", 1) = 0 Or StrComp(cmndvalue, "ansi", 1) = 0 Or StrComp(cmndvalue, "q933a", 1) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<PROTOCOL_NAME>"
                        retvalue = False
                        ' ip in any letter case is the only protocol name accepted, and it is
                        ' recorded.
                        If StrComp(cmndvalue, "ip", 1) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<DLCI_NUM>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 16 through 1007 passes and is recorded; 15 and 1008 are rejected.
                            If cmndvalue >= 16 And cmndvalue <= 1007 Then
                                routvalues(rval) = cmndvalue
                                rval = rval + 1
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<PORT_NUMBER>.<SUBINT_NUM>" ' Fa0/0.1
                        retvalue = False
                        ' The interface-format cases from here to <SWITCH_TYPE> return their
                        ' helper's result, and this function records nothing for them.
                        If portnumdotsubintnum(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<PORT_NUMBER>"
                        retvalue = False
                        If portnumchecking(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<SLOT_NUMBER>/<PORT_NUMBER>" ' Fa0/0
                        retvalue = False
                        If slotnumportnumchecking(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<SLOT_NUMBER>/<PORT_NUMBER>.<SUBINT_NUM>"
                        retvalue = False
                        If slotnumslashportnumdotsubintnum(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<SWITCH_TYPE>"
                        retvalue = False
                        If condto_switchtype(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<SPID_NUM>"
                        retvalue = False
                        ' Any value shorter than ten characters is accepted and recorded, with no
                        ' check on its content.
                        If Len(cmndvalue) < 10 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<DEST_PHONE>"
                        retvalue = False
                        ' There is no Return here, so the loop continues and the result reaches
                        ' the caller through the final Return after the loop.
                        If checkphonenumindialermap(cmndvalue) Then retvalue = True
                    Case "<BROADCAST>"
                        retvalue = False
                        ' With no compare argument, StrComp uses the file's Option Compare
                        ' setting, which is binary by default. Under that default this keyword is
                        ' case-sensitive, so BROADCAST would be rejected, unlike the keyword cases
                        ' above.
                        If StrComp(cmndvalue, "broadcast") = 0 Then
                            retvalue = True
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                        End If
                        Return retvalue
                    Case "<D_LIST_NUM>"
                        retvalue = False
                        ' The dialer and loopback cases each return their helper's result
                        ' directly.
                        If checkfor_dialerlist(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<PERMIT_DENY>"
                        retvalue = False
                        If checkfor_permitdeny(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<D_GROUP_NUM>"
                        retvalue = False
                        If checkfor_dialergroupnum(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<LOOPBACK_NUM>"
                        retvalue = False
                        If condfor_loopback(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<AUT_SYS>"
                        retvalue = False
                        If condfor_monthyearcheck(cmndvalue, "autosys") Then retvalue = True
                        Return retvalue

                    Case "<AUT_SYSNUM>"
                        retvalue = False
                        ' The value is returned whether or not the check passes, so the inner
                        ' Return gives the same result as the outer one.
                        If condfor_monthyearcheck(cmndvalue, "autosysnum") Then
                            retvalue = True
                            Return retvalue
                        End If
                        Return retvalue

                    Case "<dotlq>"
                        retvalue = False
                        ' condfor_dot1q decides the value, and both paths return its outcome.
                        If condfor_dot1q(cmndvalue) Then
                            retvalue = True
                            Return retvalue
                        End If
                        Return retvalue
                    Case "<SLOT_NUMBER1>/<PORT_NUMBER1>.<SUBINT_NUM1>"
                        retvalue = False
                        ' This format uses a separate helper from the
                        ' <SLOT_NUMBER>/<PORT_NUMBER>.<SUBINT_NUM> case above.
                        If condfor_slotnumslashportnumdotsubintnum(cmndvalue) Then
                            retvalue = True
                            Return retvalue
                        End If
                        Return retvalue
                    Case "<SLOT_NUMBER1>/<PORT_NUMBER1>" ' Fa0/0
                        retvalue = False
                        If checkcondfor_slotnum1byportnum1(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<PORT1>"
                        retvalue = False
                        If checkport1_fornat(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<method_list>"
                        retvalue = False
                        ' tacacs+ in any letter case is the only method list accepted, and it is
                        ' recorded.
                        If StrComp(cmndvalue, "tacacs+", 1) = 0 Then
                            routvalues(rval) = cmndvalue
                            rval = rval + 1
                            retvalue = True
                        End If
                        Return retvalue
                    Case "<LEVEL>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range 0 to 15 is inclusive, so 15 passes and 16 fails.
                            If cmndvalue >= 0 And cmndvalue <= 15 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                    Case "<group-number>"
                        retvalue = False
                        ' The group-number and priority checks are left entirely to their helpers.
                        If checkfor_hsrpgrpounumber(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<priority>"
                        retvalue = False
                        If checkfor_hsrppriority(cmndvalue) Then retvalue = True
                        Return retvalue
                    Case "<isakmp_authentication>"
                        retvalue = False
                        ' The isakmp_policycheck mode strings choose the rule for each of the six
                        ' policy placeholders. Each returns only on success; a failure falls
                        ' through to the final Return False.
                        If isakmp_policycheck(cmndvalue, "authentication") Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<isakmp_encryption>"
                        retvalue = False
                        If isakmp_policycheck(cmndvalue, "encryption") Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<isakmp_hash>"
                        retvalue = False
                        If isakmp_policycheck(cmndvalue, "hash") Then
                            retvalue = True
                            Return retvalue
                        End If

                    Case "<isakmp_group>"
                        retvalue = False
                        If isakmp_policycheck(cmndvalue, "group") Then
                            retvalue = True
                            Return retvalue
                        End If
                    Case "<encryption_method>"
                        retvalue = False
                        If isakmp_policycheck(cmndvalue, "encryption_method") Then
                            retvalue = True
                            Return retvalue
                        End If

                    Case "<authentication_method>"
                        retvalue = False
                        If isakmp_policycheck(cmndvalue, "authentication_method") Then
                            retvalue = True
                            Return retvalue
                        End If

                    Case "<transform-set-name>", "<map_name>", "<acl-num>"
                        retvalue = False
                        ' IsAlphaNum is shared by three placeholders. A failure falls through to
                        ' the final Return rather than returning here.
                        If IsAlphaNum(cmndvalue) Then
                            retvalue = True
                            Return retvalue
                        End If

                    Case "<lifetime-seconds>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 60 through 86400 is accepted, so 59 and 86401 fail.
                            If cmndvalue >= 60 And cmndvalue <= 86400 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue

                    Case "<min-passwd-length>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' 0 through 16 passes. Only success returns here; out-of-range or
                            ' non-numeric values fall through.
                            If cmndvalue >= 0 And cmndvalue <= 16 Then
                                retvalue = True
                                Return retvalue
                            End If
                        End If

                    Case "<trap_level>"
                        retvalue = False
                        ' The three syslog placeholders each use their own helper and return its
                        ' outcome.
                        If condfor_syslogserverlevel(cmndvalue) Then
                            retvalue = True
                            Return retvalue
                        End If
                        Return retvalue
                    Case "<facility_type>"
                        retvalue = False
                        If condfor_syslogsfacilitytype(cmndvalue) Then
                            retvalue = True
                            Return retvalue
                        End If
                        Return retvalue
                    Case "<type>"
                        retvalue = False
                        If condfor_syslogstimestamp(cmndvalue) Then
                            retvalue = True
                            Return retvalue
                        End If
                        Return retvalue
                    Case "<stratum-number>"
                        retvalue = False
                        If condtocheck_numeric(cmndvalue) = True Then
                            ' The range 1 to 15 is inclusive, so 0 and 16 are rejected.
                            If cmndvalue >= 1 And cmndvalue <= 15 Then
                                retvalue = True
                            End If
                        End If
                        Return retvalue
                End Select
            End If
        End While
        ' This is reached when no row matched, when the matched branch did not return, or after
        ' branches such as <VIOLAT_MODE>, <PROC_ID> and <DEST_PHONE> that set the result without
        ' returning. retvalue holds the last value a branch assigned.
        Return retvalue
        Finally
            ' Closing the reader does not close con, so the shared connection stays open for the
            ' caller.
            rdr.Close()
        End Try
    End Function

End Module
