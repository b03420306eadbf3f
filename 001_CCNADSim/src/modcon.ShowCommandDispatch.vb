' Turns a show command typed into the simulated device into a call to the matching display
' routine, whose output ends up in the shared text buffer1. showcmddisplay first normalizes the
' query. It handles IPv6 brackets, then uses the module-level token arrays scmds and query_rec to
' rewrite some commands into fixed patterns that hold placeholders such as port_num or vln_num,
' keeping the real argument in a local variable. A long ElseIf chain then compares the normalized
' text with known commands and calls the routine that matches, passing any captured argument. The
' ARP inspection and DHCP snooping routines read rows through the shared OleDb connection con,
' filtered by the id from functoret_finddeviceid, and build fixed-width text.
Imports System.Data.OleDb

Partial Module modcon
    ''' <summary>
    ''' Returns True only when cmdval is non-empty and every character is an ASCII digit 0–9. An
    ''' empty string skips the loop and returns False. For example "123" gives True, while "12a"
    ''' stops at 'a' and gives False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim asciiValue As Integer
        Dim boolval As Boolean
        boolval = False
        Dim temp As String
        temp = cmdval
        For i As Integer = 1 To Len(cmdval)
            ' Reads the first character of the shrinking copy temp. The Right call at the end of
            ' the loop drops that character, so each pass checks the next one.
            asciiValue = Asc(Microsoft.VisualBasic.Left(temp, 1))
            If asciiValue >= 48 And asciiValue <= 57 Then
                boolval = True
            Else
                boolval = False
                Exit For
            End If
            temp = Microsoft.VisualBasic.Right(temp, Len(temp) - 1)
        Next
        Return boolval
    End Function
    ''' <summary>
    ''' Walks the string the same way as condtocheck_numeric but also accepts ASCII upper- and
    ''' lower-case letters. "Fa01" gives True, "Fa0/1" stops at '/' and gives False, and an empty
    ''' string gives False.
    ''' </summary>
    Private Function condtocheck_alphabetic(ByVal cmdval As String) As Boolean
        Dim asciiValue As Integer
        Dim boolval As Boolean
        boolval = False
        Dim temp As String
        temp = cmdval
        For i As Integer = 1 To Len(cmdval)
            asciiValue = Asc(Microsoft.VisualBasic.Left(temp, 1))
            If (asciiValue >= 48 And asciiValue <= 57) Or (asciiValue >= 65 And asciiValue <= 90) Or (asciiValue >= 97 And asciiValue <= 122) Then
                boolval = True
            Else
                boolval = False
                Exit For
            End If
            temp = Microsoft.VisualBasic.Right(temp, Len(temp) - 1)
        Next
        Return boolval
    End Function
    '##########################################################################################################
#Region "Proc definition . Escape PC mode Show Command"
    ''' <summary>
    ''' Normalizes showquery in stages and then runs at most one display routine. A later rewrite
    ''' overrides an earlier one, because each block assigns showquery again. Arguments such as port
    ''' numbers, VLAN numbers or addresses are taken from query_rec by token position, not from
    ''' showquery.
    ''' </summary>
    Private Sub showcmddisplay(ByVal showquery As String)
        Dim cmdary(), reqArr() As String
        Dim port_num As String, vlan_num As String
        Dim buffer As String = ""
        Dim intval As Integer, retval As String
        ' Default port argument. The switch interface, port-security, VLAN id, ARP interface and
        ' controller blocks below overwrite it with a token from query_rec.
        port_num = functo_retportnum(showquery)
        'Exclude the square brackets in the query
        retval = functo_retipv6det(showquery)
        showquery = retval
        ' cmdary is split before any rewrite below, so the frame-relay check further down sees the
        ' words of the bracket-handled query and not a rewritten pattern.
        cmdary = Split(showquery, " ")
        '#######################################################
        If scmds(1) = "mpls" And scmds(2) = "forwarding-table" Then
            reqArr = Split(query_rec, " ")
            If UBound(reqArr) = 3 Then
                buffer = reqArr(3)
                showquery = "show Router mpls forwarding-table " + buffer
            End If
        End If
        '##########################################################################################################
#Region "spanning tree information for a vlan number"
        ' The pattern keeps the literal text vln_num, and the number itself goes into intval. CInt
        ' raises an exception if the fourth token of query_rec is not numeric.
        If scmds(1) = "spanning-tree" And scmds(2) = "vlan" Then
            showquery = "show Switch spanning-tree vlan vln_num"
            reqArr = Split(query_rec, " ")
            intval = CInt(reqArr(3))
        End If

#End Region
        '##########################################################################################################
#Region "Swtich interface information"
        ' Because And evaluates all operands, scmds must have at least five elements whenever this
        ' line runs. The port is the fourth token of query_rec.
        If scmds(1) = "interfaces" And scmds(2) = "FastEthernet" And scmds(4) = "switchport" Then
            showquery = "show Switch interfaces FastEthernet port_num switchport"
            reqArr = Split(query_rec, " ")
            port_num = reqArr(3)
        End If

#End Region
        '##########################################################################################################
#Region "DHCP Snooping and Arp inspection"
        ' The sixth token is appended with no space. "10" becomes "show Switch ip arp inspection
        ' vlan10", and the dispatch branch builds the same string from intval.
        If scmds(1) = "ip" And scmds(2) = "arp" And scmds(3) = "inspection" And scmds(4) = "vlan" Then
            reqArr = Split(query_rec, " ")
            intval = CInt(reqArr(5))
            showquery = "show Switch ip arp inspection vlan" + CStr(intval)
        End If
        ' The seventh token of query_rec is appended directly after "fastethernet" with no space,
        ' matching the concatenation used in the dispatch branch.
        If scmds(1) = "ip" And scmds(2) = "arp" And scmds(3) = "inspection" And scmds(4) = "interfaces" Then
            reqArr = Split(query_rec, " ")
            port_num = reqArr(6)
            showquery = "show Switch ip arp inspection interfaces fastethernet" + port_num
        End If
        If scmds(1) = "port-security" And scmds(2) = "interface" And scmds(3) = "fastethernet" Then
            showquery = "show Switch port-security Interface FastEthernet port_num"
            reqArr = Split(query_rec, " ")
            port_num = reqArr(4)
        End If

#End Region
        '##########################################################################################################
#Region "show Port/Access VLans"
        ' The fourth token is a VLAN id but is stored in port_num, which is what
        ' disp_switch_vlandet1 receives.
        If scmds(1) = "vlan" And scmds(2) = "id" Then
            showquery = "show Switch vlan id port_num"
            reqArr = Split(query_rec, " ")
            port_num = reqArr(3)
        End If

#End Region
        '##########################################################################################################
#Region "LoopBack Interface name"

        ' Changes the shared interface_type, so the "show Router ipv6 interface" branch compares
        ' against the numbered name. With loopback_int_num 0 it becomes "loopback0". A value that
        ' already has a number no longer equals "loopback" and is not extended again.
        If interface_type = "loopback" Then
            interface_type = "loopback" + CStr(loopback_int_num)
        End If
        '##########################################################################################################
#Region "Router controller"
        ' Joins the third and fourth tokens with a space and puts the same text in both showquery
        ' and port_num, so the controller branch below matches and receives that pair.
        If scmds(1) = "controller" Then
            reqArr = Split(query_rec, " ")
            port_num = reqArr(2) + " " + reqArr(3)
            showquery = "show Router controller " + port_num
        End If
#End Region
        '##########################################################################################################
#End Region
        '##########################################################################################################
#Region "If Encapsulation is Frame Relay and show running q."
        ' When the query is exactly four words ending "interfaces serial" and the serial
        ' encapsulation is Frame Relay, the jump skips the whole dispatch chain. This routine then
        ' writes nothing to buffer1.
        If UBound(cmdary) = 3 Then
            If (cmdary(2) = "interfaces" And cmdary(3) = "serial") Then
                If condtocheck_encapsulation_isframe_relay(showquery) Then
                    GoTo escapepc
                End If
            End If
        End If
#End Region
        '##########################################################################################################
#Region "Show Vlan membership in Switch"
        ' Only a query_rec of exactly two tokens whose second is "vlan-membership" is rewritten.
        ' Longer forms fall through unchanged.
        reqArr = Split(query_rec, " ")
        If UBound(reqArr) > 0 Then
            If UBound(reqArr) = 1 Then
                If reqArr(1) = "vlan-membership" Then
                    showquery = "show Switch vlan-membership"
                End If
            End If
        End If
#End Region
        '##########################################################################################################

        If showquery = "show Switch version" Then
            disp_switch_versdet()

        ElseIf showquery = "show Router version" Then
            disp_router_versdet()

        ElseIf showquery = "show history" Then
            proctodisp_historycomand()

        ElseIf showquery = "show Switch flash" Then
            disp_switchflashdet()

        ElseIf showquery = "show Router flash" Then
            disp_routerflashdet()

        ElseIf showquery = "show Router controller " & port_num Then
            procto_showcontroller(port_num)

        ElseIf showquery = "show Switch banner" Or showquery = "show Router banner" Then
            disp_routerswitchbanner()

        ElseIf showquery = "show Switch interfaces" Then
            disp_switchintdet()

        ElseIf showquery = "show Router interfaces" Then
            disp_routerintdet()

        ElseIf showquery = "show Router interfaces serial" Or showquery = "show Router interfaces ethernet" _
                Or showquery = "show Router interfaces fastethernet" Then
            disp_routerintdet1()

        ElseIf showquery = "show Router ip interface brief" Then
            disp_routerip_interfacedet()

        ElseIf showquery = "show Switch ip interface brief" Then
            'Verified
            display_switchipintdet()

        ElseIf showquery = "show clock" Then
            ' "HH:mm:ss" gives a zero-padded 24-hour time, such as "15:05:09". Day
            ' and month names follow the current culture.
            buffer1 = Date.Now.ToString("HH:mm:ss dddd, dd MMMM yyyy") & vbCrLf

        ElseIf showquery = "show Router running-config" Then
            disp_routerrunningconfigdet()

        ElseIf showquery = "show Switch running-config" Then
            disp_switch_running_config()

        ElseIf showquery = "show Switch startup-config" Then
            disp_switch_startupconfig()

        ElseIf showquery = "show Router startup-config" Then
            disp_router_startupconfig()
        ElseIf showquery = "show Router compress" Then
            disp_routercompressdet()

        ElseIf showquery = "show Router hosts" Then
            display_router_hostdet()

        ElseIf showquery = "show Router cdp" Then
            disp_routercdpdet()

        ElseIf showquery = "show Router cdp interface" Then
            disp_routercdpinterfacedet()

        ElseIf showquery = "show Router cdp traffic" Then
            disp_routercdptrafficdet()

        ElseIf showquery = "show Router cdp neighbors" Then
            disp_routercdpneighdet()

        ElseIf showquery = "show Router access-list" Then
            disp_routeracclistdet()

        ElseIf showquery = "show Router arp" Or showquery = "show Router ip arp" Then
            disp_routerarpdet()

        ElseIf showquery = "show Router protocols" Then
            procto_showrouter_protocols()

        ElseIf showquery = "show Router users" Then
            disp_routerusersdet()

            '#####################################################################For FrameRelay
        ElseIf showquery = "show Router sessions" Then
            disp_routersessiondet()

        ElseIf showquery = "show Router frame-relay lmi" Then
            disp_routerframerelaylmidet()

        ElseIf showquery = "show Router frame-relay map" Then
            disp_routerframerelaymapdet()

        ElseIf showquery = "show Router frame-relay pvc" Then
            ' Receives the normalized query text as its argument.
            disp_routerframerelaypvcdet(showquery)

        ElseIf showquery = "show Router route-map" Then
            disp_routemap_detail()

        ElseIf showquery = "show Router ipv6 interface " & interface_type Then
            disp_routeripv6det()

        ElseIf showquery = "show Router ipv6 interface brief" Then
            disp_routeripv6interfacebrief()

        ElseIf showquery = "show Router ipv6 rip" Then
            ' The same routine serves both "ipv6 rip" and "ipv6 protocols" and receives the
            ' normalized query as its argument.
            disp_ripinfo(showquery)

        ElseIf showquery = "show Router ipv6 protocols" Then
            disp_ripinfo(showquery)

        ElseIf showquery = "show Router ipv6 ospf" Then
            disp_ipv6ospfinfo(showquery)

        ElseIf showquery = "show Router ipv6 route" Then
            disp_ipv6route_info()

        ElseIf showquery = "show Router ip interface" Then
            disp_routeripinterfacedet()

        ElseIf showquery = "show Router ip bgp" Then
            disp_bgpipinfo()

        ElseIf showquery = "show Router ip bgp neighbors" Then
            disp_bgpneginfo()

        ElseIf showquery = "show Router ip bgp summary" Then
            disp_bgpsummaryinfo()

        ElseIf showquery = "show Router ip protocols" Then
            procto_showipprotocols()

        ElseIf showquery = "show Router ip eigrp neighbors" Then
            disp_routereigrpnegdet()

        ElseIf showquery = "show Router ip eigrp topology" Then
            disp_routereigrptopology()

        ElseIf showquery = "show Router ip route" Then
            disp_routeriproutedet()

        ElseIf showquery = "show Router ip ospf" Then
            disp_routeripospf()

        ElseIf showquery = "show Router ip ospf database" Then
            disp_routeripospfdatabase()

        ElseIf showquery = "show Router ip ospf neighbor" Then
            disp_routeripospfneighbors()

        ElseIf showquery = "show Router ip ospf interface" Then
            disp_routerospfinterface()

        ElseIf showquery = "show Router ip nat translations" Then
            disp_routernattransdet()

        ElseIf showquery = "show Router ip dhcp binding" Then
            disp_dhcp_info()

        ElseIf showquery = "show Switch interfaces trunk" Then
            disp_switcginterfacetrunkdet()

        ElseIf showquery = "show Switch interfaces FastEthernet port_num switchport" Then
            disp_switch_portdet(port_num)

        ElseIf showquery = "show Switch port-security Interface FastEthernet port_num" Then
            disp_switch_portsecuritydet(port_num)

        ElseIf showquery = "show Switch port-security" Then
            disp_switchportsecurity()

        ElseIf showquery = "show Switch mac-address-table" Then
            disp_switch_macaddtbldet()

        ElseIf showquery = "show Switch vlan" Then
            'Verified
            disp_switch_vlandet()

        ElseIf showquery = "show Switch vlan id port_num" Then
            disp_switch_vlandet1(port_num)

        ElseIf showquery = "show Switch vlan-membership" Then
            disp_switch_vlanmembershipdet()

        ElseIf showquery = "show Switch vtp status" Then
            'Verified
            disp_switch_vtpstatus()

        ElseIf showquery = "show Switch spanning-tree" Then
            disp_spanningtree_info()

        ElseIf showquery = "show Switch spanning-tree vlan vln_num" Then
            ' VLAN 1 first runs designated-port selection and then the spanning-tree view. Any
            ' other number goes to the PVST display with that VLAN number.
            If intval = 1 Then
                proctosel_desport()
                display_spanningtree_vlaninfo(intval)
            Else
                display_pvst_vlaninfo(intval)
            End If

        ElseIf showquery = "show Switch spanning-tree summary" Then
            ' Designated-port selection runs before the summary is shown, as in the VLAN 1 case.
            proctosel_desport()
            display_stp_summary()

        ElseIf showquery = "show Router mpls interfaces" Then
            mpls_interface_det()

        ElseIf showquery = "show Router mpls ldp neighbor" Then
            mpls_ldpneighbordet()

        ElseIf showquery = "show Router mpls forwarding-table" Then
            mpls_forwardingtabledet()

        ElseIf showquery = "show Router mpls forwarding-table " + buffer Then
            mpls_forwardingtabledet_foragivenip(buffer)

        ElseIf showquery = "show Router ip cef" Then
            proctodisp_ipcefdet()

        ElseIf showquery = "show Router ip cef summary" Then
            proctodisp_ipcefsummarydet()

        ElseIf showquery = "show Router tacacs" Then
            procto_disptacacsdet()

        ElseIf showquery = "show Router privilege" Then
            'Verified
            procto_dispprevilegelevel()

        ElseIf showquery = "show Router standby" Then
            'Verified
            procto_displayhsrpstandby()

        ElseIf showquery = "show Router standby brief" Then
            'Verified
            procto_displayhsrpstandbybrief()

        ElseIf showquery = "show Router crypto isakmp policy" Then
            'Verified
            procto_display_cryptoisakmp_policydet()

        ElseIf showquery = "show Router crypto isakmp key" Then
            'Verified
            procto_display_cryptoisakmp_keydet()

        ElseIf showquery = "show Router crypto ipsec transform-set" Then
            'Verified
            proctodisp_tranformset_info()

        ElseIf showquery = "show Router crypto map" Then
            proctodisp_cryptomap_info()

        ElseIf showquery = "show Router crypto isakmp sa" Then
            proctodisp_cryptoisakmp_info()

        ElseIf showquery = "show Router crypto ipsec sa" Then
            proctodisp_cryptoipsecsainfo()

        ElseIf showquery = "show Router logging" Then
            proctodisp_syslogmessage()

        ElseIf showquery = "show Router ipv6 route static" Then
            procto_disp_ipv6staticroute()

        ElseIf showquery = "show Router ntp associations" Then
            procto_disp_ntpdet()

        ElseIf showquery = "show Switch ip dhcp snooping" Then
            procto_disp_dhcpsnooping()

        ElseIf showquery = "show Switch ip arp inspection vlan" & CStr(intval) Then
            procto_disp_arpinspectionvlandet(intval)

        ElseIf showquery = "show Switch ip arp inspection interfaces fastethernet" + port_num Then
            procto_disp_arpinspectioninterfacedet(port_num)
        End If
' Jump target for the Frame Relay case, placed after the chain so that no display routine runs.
escapepc:
    End Sub
    '##########################################################################################################
    Private Sub procto_disp_arpinspectioninterfacedet(ByVal intportnum As String)
        Dim reader As OleDbDataReader
        Dim buffer As String = ""
        Dim arpTrustState = ""
        Dim intName As String = "FastEthernet" + intportnum
        Dim refdevice As Integer = functoret_finddeviceid()
        ' The device id is concatenated into the SQL, while the interface name is bound to the ?
        ' placeholder. OleDb matches parameters by position, so the parameter's name does not
        ' matter.
        Dim cmd As New OleDbCommand("select * from tbl_arpinspection where ref_device=" & CStr(refdevice) & " and interface_name=?", con)
        cmd.Parameters.AddWithValue("@interface_name", intName)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            ' Only the first matching row is used.
            reader.Read()
            ' A NULL or False trust flag leaves arpTrustState empty, so the trust column is blank.
            If (IIf(IsDBNull(reader("interface_trusted")), False, reader("interface_trusted"))) Then
                arpTrustState = "Trusted"
            End If
            ' Pads the name to 18 columns and the trust state to 13. "FastEthernet0/1" (15
            ' characters) gets 3 spaces, and "Trusted" gets 6. Space raises an error for a
            ' negative count, so the name must be at most 18 characters.
            buffer = "Interface" + Space(9) + "Trust State  Rate (pps)" + vbCrLf + intName + Space(18 - Len(intName)) + arpTrustState + Space(13 - Len(arpTrustState)) + "None" + vbCrLf

        End If
        reader.Close()
        ' With no matching row, buffer is still empty and buffer1 is cleared.
        buffer1 = buffer
    End Sub
    ''' <summary>
    ''' Shows fixed ARP inspection text for one VLAN if the current device has a row for that VLAN
    ''' number. The output always replaces buffer1.
    ''' </summary>
    Private Sub procto_disp_arpinspectionvlandet(ByVal vln_num As Integer)
        Dim reader As OleDbDataReader
        Dim buffer As String = ""
        Dim intBuffer As String = CStr(vln_num)
        Dim refdevice As Integer = functoret_finddeviceid()
        ' Only whether a row exists matters. No column of the row is read, and every line of text
        ' except the VLAN number is fixed.
        Dim cmd As New OleDbCommand("select * from tbl_arpinspection where ref_device=" & CStr(refdevice) & " and arp_vlannum=" & CStr(vln_num), con)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ' The VLAN number is padded to 7 columns. For 10, intBuffer is "10" and Space(5)
            ' follows it.
            buffer = "Source Mac Validation       :Disabled" & vbCrLf & "Destination Mac Validation :Disabled" & vbCrLf & "IP Address Validation      :Disabled" & vbCrLf & "Vlan   Configuration  Operation  ACL Match  Static ACL" & vbCrLf & CStr(vln_num) & Space(7 - Len(intBuffer)) & "Enabled        Active     -          -" & vbCrLf & "Vlan   ACL Logging  DHCP Logging" & vbCrLf & CStr(vln_num) & Space(7 - Len(intBuffer)) & "deny         deny" & vbCrLf
        End If
        reader.Close()
        buffer1 = buffer
    End Sub
    ''' <summary>
    ''' Collects the DHCP snooping state and VLAN list over all of the device's rows. It then
    ''' appends fixed option-82 text and the interface details, and stores everything in buffer1.
    ''' </summary>
    Private Sub procto_disp_dhcpsnooping()
        Dim reader As OleDbDataReader
        Dim buffer As String = ""
        Dim vlnBuff As String = ""
        Dim dhcpvlnnum As Integer
        Dim intfaceBuff As String = ""

        Dim refdevice As Integer = functoret_finddeviceid()
        Dim cmd As New OleDbCommand("Select * from tbl_dhcpsnooping where ref_device=" & CStr(refdevice), con)
        reader = cmd.ExecuteReader

        While (reader.Read)
            ' Assigns rather than appends, so the enabled line appears once if any row has the
            ' flag set.
            If (IIf(IsDBNull(reader("dhcp_snooping")), False, reader("dhcp_snooping"))) Then
                buffer = "Switch DHCP snooping Is enabled"
            End If
            ' A NULL VLAN number becomes 0, and 0 is not added to the list.
            dhcpvlnnum = IIf(IsDBNull(reader("dhcp_snoopingvlannum")), 0, reader("dhcp_snoopingvlannum"))
            If dhcpvlnnum <> 0 Then
                vlnBuff = vlnBuff + ", " + CStr(dhcpvlnnum)
            End If

        End While
        reader.Close()

        If vlnBuff <> "" Then
            ' Removes only the first character, the leading comma. Rows 10 and 20 build ", 10,
            ' 20", which becomes " 10, 20" with the space kept.
            vlnBuff = Microsoft.VisualBasic.Right(vlnBuff, Len(vlnBuff) - 1)
        End If
        ' The per-interface section comes from fetch_dhcpsnoopinginterfacedet and is added at the
        ' very end.
        intfaceBuff = fetch_dhcpsnoopinginterfacedet()
        ' If no row had snooping enabled, buffer is empty here and the output begins with a line
        ' break.
        buffer = buffer + vbCrLf + "DHCP snooping Is configured on following VLANs: " & vbCrLf & vlnBuff & vbCrLf & _
        "DHCP snooping is configured on the following L3 Interfaces: " & vbCrLf & vbCrLf & "Insertion of option 82 is enabled" & vbCrLf & "circuit-id default format: vlan-mod-port" & vbCrLf & _
"remote-id: switch123 (string)" & vbCrLf & "Option 82 on untrusted port is not allowed Verification of hwaddr field is enabled DHCP " & _
    vbCrLf & "snooping trust/rate is configured on the following Interfaces:" & vbCrLf + intfaceBuff
        buffer1 = buffer
    End Sub
#End Region
    '##########################################################################################################
#Region "Variables needed"
    '##########################################################################################################
#End Region
    '##########################################################################################################

End Module
