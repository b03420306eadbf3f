' Decides whether traffic passes access lists, and whether a VPN that covers it is set up the same
' way on both ends, by querying device tables over the shared OleDb connection con.
' checkfor_interesting_traffic finds the crypto ACL entry that matches the flow.
' check_vpn_configured and conditionto_checkvpn then verify the source device's crypto map.
' check_dest_vpncond repeats the checks from the destination side and compares policy and
' transform-set rows across both devices. The functions share the module-level con, riptbl,
' source_ip, des_ip1 and scmds, and each reader is closed before the next command runs on con.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Partial Module modcon
    ''' <summary>
    ''' Decides whether traffic to ipadd1 passes the named ACL given by the first Namd_Aclist row.
    ''' Checking applies only when that row's acl_name equals its in_acl_name; otherwise the result
    ''' is True. Once checking applies, the default is False. It becomes True only through a
    ''' matching permit entry whose protocol also passes, and it stays False when there are no
    ''' detail rows, no entry matches, or the entry denies.
    ''' </summary>
    Private Function inoutboundcheckfornamedaclist(ByVal ipadd As String, ByVal ipadd1 As String, ByVal boundtype As String) As Boolean
        Dim nxt As Boolean = True
        Dim cmd As New OleDbCommand("SELECT acl_name,in_acl_name,out_acl_name,ref_dev  FROM Namd_Aclist", con)
        Dim rd As OleDbDataReader
        Dim acllname As String
        Dim inaclname As String
        Dim outaclname As String
        Dim acldev As Integer
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            ' The query has no filter, so only whichever row comes first is considered.
            rd.Read()
            acllname = CStr(rd.Item(0))
            inaclname = CStr(rd.Item(1))
            outaclname = CStr(rd.Item(2))
            acldev = rd.Item(3)
            If acllname = inaclname Then
                nxt = False
            End If
        End If
        rd.Close()
        If Not nxt Then
            Dim nincmd As New OleDbCommand("SELECT * FROM Namd_Aclist_Det where ref_dev=?", con)
            nincmd.Parameters.AddWithValue("?", acldev)
            rd = nincmd.ExecuteReader()
            If rd.HasRows Then
                Dim matched As Boolean = False
                Dim prt As String = ""
                Dim permitentry As Object = Nothing
                Dim denyentry As Object = Nothing
                ' Entries are scanned in reader order, and the first one whose address columns (3,
                ' 7, 4, 8) match source_ip and ipadd1 decides; later entries are ignored.
                While rd.Read()
                    If ip_wildmask_check1(source_ip, ipadd1, CStr(rd.Item(3)), CStr(rd.Item(7)), CStr(rd.Item(4)), CStr(rd.Item(8))) Then
                        matched = True
                        ' Column 2 is the protocol text; columns 0 and 1 are the permit and deny
                        ' flags of the matched entry.
                        prt = rd.Item(2)
                        permitentry = rd.Item(0)
                        denyentry = rd.Item(1)
                        Exit While
                    End If
                End While
                rd.Close()
                If matched Then
                    Dim nt As Boolean
                    Dim frotcmd As New OleDbCommand("select * from Protocol_match where trans_prot=?", con)
                    frotcmd.Parameters.AddWithValue("?", If(prt, ""))
                    Dim frotrd As OleDbDataReader = frotcmd.ExecuteReader
                    ' With prt "ip" and no Protocol_match row for it, any command passes.
                    ' Otherwise some row's column 2 must equal scmds(0).
                    If (frotrd.HasRows = False) And prt = "ip" Then
                        nt = True
                    End If
                    While frotrd.Read()
                        If scmds(0) = frotrd.Item(2) Then
                            nt = True
                            Exit While
                        End If
                    End While
                    frotrd.Close()
                    ' A permit needs both the flag and the protocol check. A permit whose protocol
                    ' fails, with deny not set, leaves nxt False.
                    If permitentry = True And nt Then
                        nxt = True
                    ElseIf denyentry = True Then
                        nxt = False
                    End If
                End If
            Else
                ' A device with no detail entries refuses the traffic.
                nxt = False
            End If
            rd.Close()
        End If
        Return nxt
    End Function
    ''' <summary>
    ''' True when the device has at least one tbl_vpntranformset_info row with this transform set
    ''' name; a Nothing name is sent as an empty string.
    ''' </summary>
    Private Function check_transformsetmatch(ByVal strsrctrnssetname As String, ByVal srcdevid As Integer) As Boolean
        Dim trnssetcmd As New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & srcdevid & " and transformset_name=?", con)
        trnssetcmd.Parameters.AddWithValue("?", If(strsrctrnssetname, ""))
        Dim trnssetrd As OleDbDataReader = trnssetcmd.ExecuteReader()
        Dim hasset As Boolean = trnssetrd.HasRows
        trnssetrd.Close()
        If hasset = True Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same pattern against crypto_peeraddress in tbl_vpninfo.
    ''' </summary>
    Private Function check_peeradd_match(ByVal strsrcpeeradd As String, ByVal srcdevid As Integer) As Boolean
        Dim strpeerdddcmd As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & srcdevid & " and crypto_peeraddress =?", con)
        strpeerdddcmd.Parameters.AddWithValue("?", If(strsrcpeeradd, ""))
        Dim strpeerdddrd As OleDbDataReader = strpeerdddcmd.ExecuteReader()
        Dim haspeer As Boolean = strpeerdddrd.HasRows
        strpeerdddrd.Close()
        If haspeer Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' straclname selects the list kind. "n" looks the name up in Namd_Aclist, "e" converts it with
    ''' CInt and looks the number up in Ext_Aclist, and any other flag returns False. Under "e",
    ''' "101" becomes 101, while a non-numeric name makes CInt throw.
    ''' </summary>
    Private Function check_aclname_match(ByVal straclname As String, ByVal strsrcaclname As String, ByVal devid As Integer) As Boolean
        Dim nxt As Boolean = False
        Dim aclintvalue As Integer
        If straclname = "n" Then
            Dim aclnamecmd As New OleDbCommand("select * from Namd_Aclist where acl_name=? and ref_dev=" & devid, con)
            aclnamecmd.Parameters.AddWithValue("?", If(strsrcaclname, ""))
            Dim aclnamerd As OleDbDataReader = aclnamecmd.ExecuteReader
            If aclnamerd.HasRows Then
                nxt = True
            End If
            aclnamerd.Close()
        ElseIf straclname = "e" Then
            aclintvalue = CInt(strsrcaclname)
            Dim aclnamecmd As New OleDbCommand("select * from Ext_Aclist where acl_num =" & aclintvalue & " and ref_device =" & devid, con)
            Dim aclnamerd As OleDbDataReader = aclnamecmd.ExecuteReader
            If aclnamerd.HasRows Then
                nxt = True
            End If
            aclnamerd.Close()
        End If
        Return nxt
    End Function
    ''' <summary>
    ''' True when traffic from sintip to dip is acceptable as far as crypto ACLs go. Traffic that no
    ''' crypto ACL entry matches passes, and matching traffic passes only if check_vpn_configured
    ''' agrees. The source device id is column 11 of sintip's riptbl row; with no row, staticid
    ''' stays 0 and the lookups run against device 0.
    ''' </summary>
    Private Function checkfor_interesting_traffic(ByVal sintip As String, ByVal dip As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand("SELECT *  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(sintip, ""))
        Dim rd As OleDb.OleDbDataReader
        rd = cmd.ExecuteReader()
        Dim nt As Boolean
        Dim staticid As Integer
        Dim counter As Boolean
        If rd.HasRows Then
            rd.Read()
            staticid = rd.Item(11)
        End If
        rd.Close()
        ' Named entries take priority: if the device has any named entry (saddr not 'UA'), the
        ' extended list is never consulted, even when no named entry matches.
        Dim namstaticcmd As New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & staticid & " and saddr<>'UA'", con)
        rd = namstaticcmd.ExecuteReader()
        Dim hasnamedrows As Boolean = rd.HasRows
        ' The reader is closed early only when empty, so none is left open when the extended-list
        ' query in the ElseIf runs.
        If Not hasnamedrows Then rd.Close()
        If hasnamedrows Then
            While rd.Read()
                ' Matching uses the global source_ip, not sintip, together with dip.
                If ip_wildmask_check1(source_ip, dip, CStr(rd.Item(3)), CStr(rd.Item(7)), CStr(rd.Item(4)), CStr(rd.Item(8))) Then
                    nt = True
                    Exit While
                End If
            End While
            rd.Close()
            If nt Then
                Dim straclname As String = "n"
                counter = check_vpn_configured(straclname, sintip, dip, staticid)
                If counter Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' Named entries exist but none match, so the flow is not treated as VPN traffic
                ' and passes.
                Return True
            End If
        ElseIf check_interesting_traffic_inextendeacclist(staticid, dip) Then
            Dim straclname As String = "e"
            counter = check_vpn_configured(straclname, sintip, dip, staticid)
            If counter Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Takes the destination device id from dip's riptbl row (column 11, or 0 if absent), then
    ''' reads the source device's first crypto map row whose map_name is not 'UA'. With no such row,
    ''' or when its map name (column 1) differs from column 9, nothing is verified and True is
    ''' returned. Only when the two match does conditionto_checkvpn decide.
    ''' </summary>
    Private Function check_vpn_configured(ByVal straclname As String, ByVal sintip As String, ByVal dip As String, ByVal srcintdevid As Integer) As Boolean
        Dim cmd As New OleDb.OleDbCommand("SELECT *  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(dip, ""))
        Dim rd As OleDb.OleDbDataReader
        rd = cmd.ExecuteReader()
        Dim destdevid As Integer
        If rd.HasRows Then
            rd.Read()
            destdevid = rd.Item(11)
        End If
        rd.Close()
        Dim counter As Boolean = False
        Dim ss As New OleDbCommand("select * from tbl_vpncryptomap_info where map_name<>'UA' and dev_ref=" & srcintdevid, con)
        rd = ss.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            Dim srcmapname As String = CStr(rd.Item(1))
            Dim vpnintkmobn As String = CStr(rd.Item(9))
            If srcmapname = vpnintkmobn Then
                Dim vpnintname As String = CStr(rd.Item(5))
                counter = True
            Else
                counter = True
                rd.Close()
                Return counter
            End If
        Else
            counter = True
            rd.Close()
            Return counter
        End If
        rd.Close()
        If conditionto_checkvpn(straclname, sintip, dip, srcintdevid, destdevid) Then
            counter = True
        Else
            counter = False
        End If
        Return counter
    End Function
    ''' <summary>
    ''' Reads the first crypto map row of the source device, without the 'UA' filter, and requires
    ''' five checks to hold. The map's ACL must exist in the list kind given by straclname. Its
    ''' transform set and peer address must be defined. The peer must be an address on the
    ''' destination's crypto-map interface. check_dest_vpncond must accept the reverse direction. No
    ''' row gives False.
    ''' </summary>
    Private Function conditionto_checkvpn(ByVal straclname As String, ByVal strsrcip As String, ByVal strdestip As String, ByVal srcdevid As Integer, ByVal desdevid As Integer) As Boolean
        Dim miscnd As New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & srcdevid, con)
        Dim miscrd As OleDbDataReader = miscnd.ExecuteReader
        Dim counter As Boolean
        If miscrd.HasRows Then
            miscrd.Read()
            Dim strsrcaclname As String = CStr(miscrd.Item(4))
            Dim strsrcmapname As String = CStr(miscrd.Item(1))
            Dim strsrcpeeradd As String = CStr(miscrd.Item(2))
            Dim strsrctrnssetname As String = CStr(miscrd.Item(3))
            Dim strintname As String = CStr(miscrd.Item(5))
            ' Closed before the helper calls, which run their own readers on con.
            miscrd.Close()
            Dim boolaclnamematch As Boolean = check_aclname_match(straclname, strsrcaclname, srcdevid)
            Dim boolsrcmapnamematch As Boolean
            ' An empty or 'UA' transform set or peer address fails its check without a query.
            If (strsrctrnssetname <> "" And strsrctrnssetname <> "UA") Then
                boolsrcmapnamematch = check_transformsetmatch(strsrctrnssetname, srcdevid)
            Else
                boolsrcmapnamematch = False
            End If
            Dim boolstrpeeraddmatch As Boolean
            If strsrcpeeradd <> "" And strsrcpeeradd <> "UA" Then
                boolstrpeeraddmatch = check_peeradd_match(strsrcpeeradd, srcdevid)
            Else
                boolstrpeeraddmatch = False
            End If
            ' Passing desdevid as devid makes the source's peer address be searched among the
            ' destination device's interface addresses.
            Dim boolpeeraddresswithdestvpn As Boolean = check_peeraddress_withdest(strsrcpeeradd, desdevid, srcdevid)
            Dim counterfordestvpn As Boolean = check_dest_vpncond(srcdevid, desdevid, strdestip, strsrcip, strsrcmapname)
            If boolaclnamematch And boolstrpeeraddmatch And boolsrcmapnamematch And counterfordestvpn And boolpeeraddresswithdestvpn Then
                counter = True
            Else
                counter = False
            End If
        Else
            counter = False
        End If
        miscrd.Close()
        Return counter
    End Function
    ''' <summary>
    ''' Mirrors the source-side checks on the destination device. Its crypto ACL must match the
    ''' reversed flow, from desmapdefdestip (from fetchipaddress_from_etheriplist_table) to
    ''' strsrcip. Its crypto map must pass the ACL, peer and peer-to-interface checks. Both devices
    ''' must agree on policy and transform set, and the destination map name must equal
    ''' strsrcmapname.
    ''' </summary>
    Private Function check_dest_vpncond(ByVal srcdevid As Integer, ByVal desdevid As Integer, ByVal strdestip As String, ByVal strsrcip As String, ByVal strsrcmapname As String) As Boolean
        Dim dstaclname As String = ""
        Dim destvpnaclname As String
        Dim destpeeraddress As String
        Dim desttransformset As String
        Dim destvpnmapname As String
        Dim bool_aclnamematch As Boolean
        Dim bool_destmapnamematch As Boolean
        Dim bool_peeraddresswithsrcvpn As Boolean
        Dim desmapdefdestip As String = fetchipaddress_from_etheriplist_table(strdestip)
        Dim nxt As Boolean = False
        Dim frotcmd As New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & desdevid & " and saddr<>'UA'", con)
        Dim frotrd As OleDbDataReader = frotcmd.ExecuteReader()
        Dim hasnamedrows As Boolean = frotrd.HasRows
        If Not hasnamedrows Then frotrd.Close()
        ' If named rows exist and none match, nxt stays False and the function returns False at
        ' the end.
        If hasnamedrows Then
            While frotrd.Read()
                If ip_wildmask_check1(desmapdefdestip, strsrcip, CStr(frotrd.Item(3)), CStr(frotrd.Item(7)), CStr(frotrd.Item(4)), CStr(frotrd.Item(8))) Then
                    nxt = True
                    dstaclname = "n"
                    Exit While
                End If
            End While
            frotrd.Close()
        ElseIf check_interesting_traffic_inextendeacclist1(desdevid, strsrcip, desmapdefdestip) Then
            dstaclname = "e"
            nxt = True
        Else
            Return False
        End If
        If nxt Then
            Dim trnscmd As New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & desdevid & " and map_name<>'UA' ", con)
            Dim trnsrd As OleDbDataReader = trnscmd.ExecuteReader()
            If trnsrd.HasRows Then
                trnsrd.Read()
                destvpnaclname = CStr(trnsrd.Item(4))
                destvpnmapname = CStr(trnsrd.Item(1))
                destpeeraddress = CStr(trnsrd.Item(2))
                desttransformset = CStr(trnsrd.Item(3))
                Dim ipaddress As String = CStr(trnsrd.Item(5))
                Dim destkeepalivemapname As String = CStr(trnsrd.Item(9))
                trnsrd.Close()
                ' Unlike check_vpn_configured, a mismatch between the map name and column 9 here
                ' fails the whole check rather than skipping it.
                If destvpnmapname = destkeepalivemapname Then
                    bool_aclnamematch = check_aclname_match(dstaclname, destvpnaclname, desdevid)
                    If (destpeeraddress <> "" And destpeeraddress <> "UA") Then
                        bool_destmapnamematch = check_peeradd_match(destpeeraddress, desdevid)
                    Else
                        bool_destmapnamematch = False
                    End If
                    ' srcdevid as devid means the destination's peer must be an address on the
                    ' source's crypto-map interface.
                    bool_peeraddresswithsrcvpn = check_peeraddress_withsrc(destpeeraddress, srcdevid, desdevid)
                Else
                    nxt = False
                    Return nxt
                End If
            Else
                trnsrd.Close()
                nxt = False
                Return nxt
            End If
            Dim countr As Boolean = check_isakmppolicy(srcdevid, desdevid)
            Dim bool_checktransformset As Boolean
            If (desttransformset <> "" And desttransformset <> "UA") Then
                bool_checktransformset = check_transformset(srcdevid, desdevid)
            Else
                bool_checktransformset = False
            End If
            ' Example: if both devices use map "VPNMAP" and every other check is True, the result
            ' is True; a differently named destination map fails even when all else agrees.
            If countr And bool_checktransformset And bool_aclnamematch And bool_destmapnamematch And bool_checktransformset And destvpnmapname = strsrcmapname And bool_peeraddresswithsrcvpn Then
                nxt = True
            Else
                nxt = False
            End If
        End If
        Return nxt
    End Function
    ''' <summary>
    ''' True when strpeeradd equals the ip of some riptbl row of device devid whose int_name
    ''' matches, ignoring case, the interface of that device's first crypto map row. Rows whose
    ''' next_hopip equals source_ip are skipped. With no crypto map row, the interface name is empty
    ''' and only an empty int_name can match.
    ''' </summary>
    Private Function check_peeraddress_withsrc(ByVal strpeeradd As String, ByVal devid As Integer, ByVal devid1 As Integer) As Boolean
        Dim rd As OleDbDataReader
        Dim cmd As New OleDbCommand("select ip,int_name from " & riptbl & " where next_hopip<>? and ref=" & devid, con)
        cmd.Parameters.AddWithValue("?", If(source_ip, ""))
        Dim rdip As String
        Dim rdintcmd As String
        Dim vpnintname As String = ""
        Dim counter As Boolean = False
        ' The riptbl command is built first but executed only after this reader closes, so one
        ' reader is open at a time.
        Dim frotcmd As New OleDbCommand("select int_name from tbl_vpncryptomap_info where dev_ref=" & devid, con)
        Dim frotrd As OleDbDataReader = frotcmd.ExecuteReader()
        If frotrd.HasRows Then
            frotrd.Read()
            vpnintname = CStr(frotrd.Item(0))
        End If
        frotrd.Close()
        rd = cmd.ExecuteReader()
        While rd.Read()
            rdip = CStr(rd.Item(0))
            rdintcmd = CStr(rd.Item(1))
            ' Both names are upper-cased, so int_name "serial0/0" matches a map interface
            ' "Serial0/0".
            If strpeeradd = rdip And UCase(rdintcmd) = UCase(vpnintname) Then
                counter = True
                Exit While
            End If
        End While
        rd.Close()
        Return counter
    End Function
    ''' <summary>
    ''' Same test as check_peeraddress_withsrc, except that rows whose next_hopip equals des_ip1 are
    ''' skipped.
    ''' </summary>
    Private Function check_peeraddress_withdest(ByVal strpeeradd As String, ByVal devid As Integer, ByVal devid1 As Integer) As Boolean
        Dim rd As OleDbDataReader
        Dim cmd As New OleDbCommand("select ip,int_name from " & riptbl & " where next_hopip<>? and ref=" & devid, con)
        cmd.Parameters.AddWithValue("?", If(des_ip1, ""))
        Dim rdip As String
        Dim rdintcmd As String
        Dim vpnintname As String = ""
        Dim counter As Boolean = False
        Dim frotcmd As New OleDbCommand("select int_name from tbl_vpncryptomap_info where dev_ref=" & devid, con)
        Dim frotrd As OleDbDataReader = frotcmd.ExecuteReader()
        If frotrd.HasRows Then
            frotrd.Read()
            vpnintname = CStr(frotrd.Item(0))
        End If
        frotrd.Close()
        rd = cmd.ExecuteReader()
        While rd.Read()
            rdip = CStr(rd.Item(0))
            rdintcmd = CStr(rd.Item(1))
            If strpeeradd = rdip And UCase(rdintcmd) = UCase(vpnintname) Then
                counter = True
                Exit While
            End If
        End While
        rd.Close()
        Return counter
    End Function
    ''' <summary>
    ''' Compares columns 1 to 3 of each device's first tbl_vpntranformset_info row and returns True
    ''' only if all three are equal. A device with no row contributes three empty strings, so two
    ''' devices without rows compare equal.
    ''' </summary>
    Private Function check_transformset(ByVal srcdevid As Integer, ByVal desdevid As Integer) As Boolean
        Dim rd As OleDbDataReader
        Dim srctr1 As String = ""
        Dim srctr2 As String = ""
        Dim srctr3 As String = ""
        Dim destr1 As String = ""
        Dim destr2 As String = ""
        Dim destr3 As String = ""
        Dim cmd As New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & srcdevid, con)
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            srctr1 = CStr(rd.Item(1))
            srctr2 = CStr(rd.Item(2))
            srctr3 = CStr(rd.Item(3))
        End If
        rd.Close()
        Dim frotcmd As New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & desdevid, con)
        rd = frotcmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            destr1 = CStr(rd.Item(1))
            destr2 = CStr(rd.Item(2))
            destr3 = CStr(rd.Item(3))
        End If
        rd.Close()
        If (srctr1 = destr1 And srctr2 = destr2 And srctr3 = destr3) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Compares each device's first tbl_vpninfo row with a nonzero crypto_policyno; columns 1 to 5
    ''' and 7 must all be equal. A missing row returns False at once, as does an empty or 'UA' value
    ''' in column 2, 3 or 5, or in column 7 on the source side.
    ''' </summary>
    Private Function check_isakmppolicy(ByVal srcdevid As Integer, ByVal desdevid As Integer) As Boolean
        Dim counter As Boolean = False
        Dim frotcmd As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & srcdevid & " and crypto_policyno<>0", con)
        Dim frotrd As OleDbDataReader = frotcmd.ExecuteReader
        Dim crypto_policyno1, crypto_policyno2 As Integer
        Dim isakmp_auth1 As String
        Dim isakmp_auth2 As String
        Dim isakmp_auth1ipadd As String
        Dim isakmp_auth1ipadd2 As String
        Dim tu_peeraddress As String
        Dim tu_peeraddress1 As String
        Dim lt_peeraddress As String
        Dim lt_peeraddress1 As String
        Dim ex_peeraddress As String
        Dim ex_peeraddress1 As String
        If frotrd.HasRows Then
            frotrd.Read()
            crypto_policyno1 = frotrd.Item(1)
            isakmp_auth1 = CStr(frotrd.Item(2))
            If isakmp_auth1 = "" Or isakmp_auth1 = "UA" Then
                frotrd.Close()
                Return False
            Else
                isakmp_auth1ipadd = CStr(frotrd.Item(3))
                If isakmp_auth1ipadd = "" Or isakmp_auth1ipadd = "UA" Then
                    frotrd.Close()
                    Return False
                Else
                    tu_peeraddress = CStr(frotrd.Item(4))
                    lt_peeraddress = CStr(frotrd.Item(5))
                    If lt_peeraddress = "" Or lt_peeraddress = "UA" Then
                        frotrd.Close()
                        Return False
                    Else
                        ex_peeraddress = CStr(frotrd.Item(7))
                        If ex_peeraddress = "" Or ex_peeraddress = "UA" Then
                            frotrd.Close()
                            Return False
                        End If
                    End If
                End If
            End If
        Else
            frotrd.Close()
            Return False
        End If
        frotrd.Close()
        Dim frotcmd1 As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & desdevid & " and crypto_policyno<>0", con)
        Dim frotrd1 As OleDbDataReader = frotcmd1.ExecuteReader
        If frotrd1.HasRows Then
            frotrd1.Read()
            crypto_policyno2 = frotrd1.Item(1)
            isakmp_auth2 = CStr(frotrd1.Item(2))
            If isakmp_auth2 = "" Or isakmp_auth2 = "UA" Then
                frotrd1.Close()
                Return False
            Else
                isakmp_auth1ipadd2 = CStr(frotrd1.Item(3))
                If isakmp_auth1ipadd2 = "" Or isakmp_auth1ipadd2 = "UA" Then
                    frotrd1.Close()
                    Return False
                Else
                    tu_peeraddress1 = CStr(frotrd1.Item(4))
                    lt_peeraddress1 = CStr(frotrd1.Item(5))
                    If lt_peeraddress1 = "" Or lt_peeraddress1 = "UA" Then
                        frotrd1.Close()
                        Return False
                    Else
                        ex_peeraddress1 = CStr(frotrd1.Item(7))
                        ' An empty or 'UA' destination column 7 is not rejected here, but it still
                        ' fails the final equality because the source's column 7 was required to
                        ' be neither.
                        If ex_peeraddress1 = "" Or ex_peeraddress1 = "UA" Then
                            counter = False
                        End If
                    End If
                End If
            End If
        Else
            frotrd1.Close()
            Return False
        End If
        frotrd1.Close()
        If crypto_policyno1 = crypto_policyno2 And isakmp_auth1 = isakmp_auth2 And isakmp_auth1ipadd = isakmp_auth1ipadd2 _
            And lt_peeraddress = lt_peeraddress1 And ex_peeraddress = ex_peeraddress1 And tu_peeraddress1 = tu_peeraddress Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Scans the device's extended ACL entries (saddr not 'UA') and returns True at the first whose
    ''' columns 4, 8, 5 and 9 match strdesdevip1 and dip. No rows or no match gives False.
    ''' </summary>
    Private Function check_interesting_traffic_inextendeacclist1(ByVal intdevid As Integer, ByVal dip As String, ByVal strdesdevip1 As String) As Boolean
        Dim extind As New OleDbCommand("select * from Ext_Aclist where ref_device=" & intdevid & " and saddr<>'UA'", con)
        Dim counter As Boolean
        Dim extindrd As OleDbDataReader = extind.ExecuteReader()
        If extindrd.HasRows Then
            While extindrd.Read()
                If ip_wildmask_check1(strdesdevip1, dip, CStr(extindrd.Item(4)), CStr(extindrd.Item(8)), CStr(extindrd.Item(5)), CStr(extindrd.Item(9))) Then
                    counter = True
                    Exit While
                End If
            End While
        End If
        extindrd.Close()
        Return counter
    End Function
    ''' <summary>
    ''' Same scan, using the global source_ip as the first address, for the source side of
    ''' checkfor_interesting_traffic.
    ''' </summary>
    Private Function check_interesting_traffic_inextendeacclist(ByVal intdevid As Integer, ByVal dip As String) As Boolean
        Dim extind As New OleDbCommand("select * from Ext_Aclist where ref_device=" & intdevid & " and saddr<>'UA'", con)
        Dim counter As Boolean
        Dim extindrd As OleDbDataReader = extind.ExecuteReader()
        If extindrd.HasRows Then
            While extindrd.Read()
                If ip_wildmask_check1(source_ip, dip, CStr(extindrd.Item(4)), CStr(extindrd.Item(8)), CStr(extindrd.Item(5)), CStr(extindrd.Item(9))) Then
                    counter = True
                    Exit While
                End If
            End While
        End If
        extindrd.Close()
        Return counter
    End Function
    ''' <summary>
    ''' Checks the standard ACL bound to ip_add's riptbl row in the direction given by bound_type,
    ''' which must be "inbound_check" or "outbound_check" for a query to be built. A value of -1, or
    ''' any number outside 1 to 99, returns True; for example, in_acl_num 101 returns True without
    ''' reading access_list.
    ''' </summary>
    Private Function in_out_bound_check(ByVal ip_add As String, ByVal bound_type As String) As Boolean
        Dim thiscmd As String = ""
        Dim inchcmd As OleDbCommand
        Dim inbound_bool As Boolean = True
        Dim inboumd_aclentry As Integer
        Dim rd As OleDbDataReader
        If bound_type = "inbound_check" Then
            thiscmd = "SELECT in_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        ElseIf bound_type = "outbound_check" Then
            thiscmd = "SELECT out_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        End If
        inchcmd = New OleDbCommand(thiscmd, con)
        inchcmd.Parameters.AddWithValue("?", If(ip_add, ""))
        rd = inchcmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            If (rd.Item(0) <> -1) And ((rd.Item(0) >= 1) And (rd.Item(0) <= 99)) Then
                inbound_bool = False
                inboumd_aclentry = rd.Item(0)
            End If
        End If
        rd.Close()
        If inbound_bool = False And (inboumd_aclentry >= 1 And inboumd_aclentry <= 99) Then
            Dim inchcmd2 As New OleDbCommand("SELECT * FROM access_list where accesslist_num = " & inboumd_aclentry & " ", con)
            rd = inchcmd2.ExecuteReader()
            ' A referenced list with no entries lets all traffic through.
            If rd.HasRows = False Then
                inbound_bool = True
            Else
                While rd.Read()
                    ' The first entry matching source_ip decides: a False third column permits,
                    ' and anything else leaves the result False. If no entry matches, the result
                    ' also stays False.
                    If ip_wildmask_check(source_ip, rd.Item(1), rd.Item(2)) Then
                        If rd.Item(3) = False Then
                            inbound_bool = True
                            Exit While
                        End If
                        Exit While
                    End If
                End While
            End If
            rd.Close()
        End If
        Return inbound_bool
    End Function
End Module
