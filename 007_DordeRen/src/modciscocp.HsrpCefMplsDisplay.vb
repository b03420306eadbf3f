' Builds router-style show output for the device named in deviceused from database tables read
' over the shared OleDb connection con. Every display procedure leaves its text, ended by vbCrLf,
' in buffer1. Each display first turns the device name into a device number with
' functoret_devnumfrom_routdevtable and keys its queries on that number. The HSRP displays read
' tbl_hsrpinfo rows and ask hsrp_routerstate whether this device is Active or Standby; it decides
' by priority, then by address, against the other devices in the same group. The full CEF and MPLS
' forwarding displays reset the shared arrays stripaddarr and deviceinfoarr, and the neighbour
' lookups then append prefixes to stripaddarr. After that the displays add the device's own
' prefixes before a final lookup of further next-hop addresses.
Imports System.Data.OleDb
Partial Module modciscocp
    ''' <summary>
    ''' Reads only the first tbl_vpninfo row of the device, taking policy number, authentication,
    ''' encryption, hash, Diffie-Hellman group and lifetime from columns 1 to 6 in that order. With
    ''' no row, buffer1 ends up holding only a line break.
    ''' </summary>
    Private Sub procto_display_cryptoisakmp_policydet()
        ' to display the details of the crypto isakmp policy of the device
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim tempbuff As String = ""
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            Dim intpolicyno As Integer
            intpolicyno = dr.Item(1)
            Dim strAuth As String
            strAuth = dr.Item(2)
            Dim stralgo As String
            stralgo = dr.Item(3)
            Dim strhash As String
            strhash = dr.Item(4)
            ' An empty or "UA" hash is shown as SHA-1, and a stored lifetime of 0 below is shown
            ' as 86400 seconds.
            If strhash = "" Or strhash = "UA" Then
                strhash = "SHA-1"
            End If
            Dim DHkey As String
            DHkey = dr.Item(5)
            Dim interval As Integer
            interval = dr.Item(6)
            If interval = 0 Then interval = 86400
            ' Groups 1, 2 and 5 get a label with their key size; any other value is printed as
            ' stored, e.g. "14" stays "14".
            If DHkey = "1" Then
                DHkey = "# 1 (768 bits)"
            ElseIf DHkey = "2" Then
                DHkey = "# 2 (1024 bits)"
            ElseIf DHkey = "5" Then
                DHkey = "# 5 (1536 bits)"
            End If
            tempbuff = "Protection suite of priority " & intpolicyno & vbCrLf & vbCrLf & Space(5) & "encryption algorithm  : " & stralgo & vbCrLf & Space(5) & "hash algorithm        : " & strhash & vbCrLf & Space(5) & "authentication method : " & strAuth & vbCrLf & Space(5) & "Diffie-Hellman group  : " & (DHkey) & vbCrLf & Space(5) & "lifetime              : " & interval & " seconds, no volume limit"
        End If
        dr.Close()
        buffer1 = tempbuff & vbCrLf

    End Sub
    ''' <summary>
    ''' Produces one table line per tbl_hsrpinfo row of the device, after a fixed legend and header.
    ''' Column 6 is the interface, shown through functocheck_waninterfaces; column 2 is the
    ''' priority, column 3 the group number, column 4 the preempt flag and column 1 the virtual
    ''' address.
    ''' </summary>
    Private Sub procto_displayhsrpstandbybrief()
        Dim intdevnumber As Integer
        intdevnumber = functoret_devnumfrom_routdevtable(deviceused)
        Dim tempstr As String = ""

        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & intdevnumber, con)
        dr = cmd.ExecuteReader
        Dim strrouterstate, strprispeedactive As String
        Dim intprevstandbyno, intcuurgpno As Integer
        Dim boolprempt As Boolean
        Dim strservstate As String = ""
        Dim strvirtip As String
        Dim strhsrpstdbygrpip As String = ""
        Dim stractsendertmp As String = "", tempstr2 As String = ""
        Dim strsendip, strstandbyip As String
        If dr.HasRows = True Then
            tempstr = Space(5) & "P indicates configured to preempt" & vbCrLf & "Interface                   Grp  Pri   P State      Active               Standby               Virtual IP"

            Do While dr.Read = True
                strvirtip = dr.Item(1)
                strprispeedactive = dr.Item(6)
                tempstr2 = strprispeedactive
                tempstr2 = functocheck_waninterfaces(tempstr2)
                intcuurgpno = dr.Item(2)
                ' A stored priority of 0 is shown and compared as 100, the same default
                ' hsrp_routerstate applies to the peers' priorities.
                If intcuurgpno = 0 Then
                    intcuurgpno = 100
                End If
                boolprempt = dr.Item(4)
                If boolprempt = True Then
                    strservstate = "P"
                ElseIf boolprempt = False Then
                    strservstate = ""
                End If
                intprevstandbyno = dr.Item(3)
                Dim intactgrpcrdinal As Integer
                intactgrpcrdinal = dr.Item(5)
                Dim strhsrpothrcrdip As String
                strhsrpothrcrdip = dr.Item(7)
                ' For each row the device's own address on this interface (tbl_hsrpinfo column 8)
                ' and the address of the first other device in the same group are looked up.
                ' hsrp_routerstate needs the own address for its equal-priority tie-break.
                strsendip = function_toret_refdevipfromhsrptable(intdevnumber, strprispeedactive)
                strstandbyip = functiontoret_otherhsrpdevip(intdevnumber, intprevstandbyno)

                strrouterstate = hsrp_routerstate(intdevnumber, intcuurgpno, strsendip, intprevstandbyno, strstandbyip)
                ' hsrp_routerstate returns only "Active" or "Standby". When this device is Active,
                ' the Active column shows "Local" and the Standby column the peer address; when
                ' Standby, the two are swapped. An empty or "UA" peer address shows as Unknown.
                If strrouterstate = "Active" Then
                    strhsrpstdbygrpip = "Local"
                    If strstandbyip <> "" And strstandbyip <> "UA" Then
                        stractsendertmp = strstandbyip
                    Else
                        stractsendertmp = "Unknown"
                    End If
                ElseIf strrouterstate = "Standby" Then
                    stractsendertmp = "Local"
                    If strstandbyip <> "" And strstandbyip <> "UA" Then
                        strhsrpstdbygrpip = strstandbyip
                    Else
                        strhsrpstdbygrpip = "Unknown"
                    End If
                End If
                ' Rows with group number 0 or a "UA" virtual address are left out of the table,
                ' though their state has still been worked out.
                If intprevstandbyno <> 0 And strvirtip <> "UA" Then

                    ' Columns are padded with Space(width - Len(text)). A value longer than its
                    ' width gives a negative count and Space raises an error, so the interface
                    ' text must stay within 28 characters, the preempt flag within 2, the state
                    ' within 11 and the addresses within 22.
                    tempstr = tempstr & vbCrLf & tempstr2 & Space(28 - Len(tempstr2)) & intprevstandbyno & Space(3) & intcuurgpno & Space(3) & strservstate & Space(2 - Len(strservstate)) & strrouterstate & Space(11 - Len(strrouterstate)) & strhsrpstdbygrpip & Space(22 - Len(strhsrpstdbygrpip)) & stractsendertmp & Space(22 - Len(stractsendertmp)) & strvirtip
                End If

            Loop

        End If
        dr.Close()
        buffer1 = tempstr & vbCrLf
    End Sub
    ''' <summary>
    ''' Writes a multi-line block per group with the same column meanings, priority default and
    ''' state decision as the brief table, but spelled out as sentences.
    ''' </summary>
    Private Sub procto_displayhsrpstandby()
        Dim intdevnumber As Integer
        intdevnumber = functoret_devnumfrom_routdevtable(deviceused)
        Dim tempstr As String = ""

        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & intdevnumber, con)
        dr = cmd.ExecuteReader
        Dim strrouterstate, strprispeedactive As String
        Dim intprevstandbyno, intcuurgpno As Integer
        Dim boolprempt As Boolean
        Dim strservstate As String = ""
        Dim strvirtip As String
        Dim strvirtmac As String
        Dim strhsrpstdbygrpip As String = ""
        Dim stractsendertmp As String = "", tempstr2 As String = ""
        Dim strsendip, strstandbyip As String
        If dr.HasRows = True Then

            Do While dr.Read = True
                strvirtip = dr.Item(1)
                strprispeedactive = dr.Item(6)
                tempstr2 = strprispeedactive
                tempstr2 = functocheck_waninterfaces(tempstr2)
                intcuurgpno = dr.Item(2)
                If intcuurgpno = 0 Then
                    intcuurgpno = 100
                End If
                boolprempt = dr.Item(4)
                If boolprempt = True Then
                    strservstate = "Preemption enabled"
                ElseIf boolprempt = False Then
                    strservstate = "Preemption disabled"
                End If
                intprevstandbyno = dr.Item(3)
                Dim intactgrpcrdinal As Integer
                intactgrpcrdinal = dr.Item(5)
                ' Column 7 is shown as both the active and the local virtual MAC address.
                strvirtmac = dr.Item(7)
                strsendip = function_toret_refdevipfromhsrptable(intdevnumber, strprispeedactive)
                strstandbyip = functiontoret_otherhsrpdevip(intdevnumber, intprevstandbyno)

                strrouterstate = hsrp_routerstate(intdevnumber, intcuurgpno, strsendip, intprevstandbyno, strstandbyip)
                If strrouterstate = "Active" Then
                    strhsrpstdbygrpip = "Active router is Local"
                    If strstandbyip <> "" And strstandbyip <> "UA" Then
                        stractsendertmp = "Standby router is " & strstandbyip
                    Else
                        stractsendertmp = "Standby router is Unknown"
                    End If
                ElseIf strrouterstate = "Standby" Then
                    strhsrpstdbygrpip = "Standby router is Local"
                    If strstandbyip <> "" And strstandbyip <> "UA" Then
                        stractsendertmp = "Active router is " & strstandbyip
                    Else
                        stractsendertmp = "Active router is Unknown"
                    End If
                End If
                ' The block is skipped for group number 0 or a "UA" virtual address; hello and
                ' hold times are fixed text, not read from the row.
                If intprevstandbyno <> 0 And strvirtip <> "UA" Then

                    tempstr = tempstr & tempstr2 & " - Group " & intprevstandbyno & vbCrLf & "State is " & strrouterstate & vbCrLf & "Virtual IP address is " & strvirtip & vbCrLf & "Active Virtual MAC Address is " & strvirtmac & vbCrLf & "Local Virtual MAC Address is " & strvirtmac & vbCrLf & "Hello time 3 sec, hold time 10 sec" & vbCrLf & strservstate & vbCrLf & strhsrpstdbygrpip & vbCrLf & stractsendertmp & vbCrLf & "Priority " & intcuurgpno & vbCrLf
                End If

            Loop
            ' This trailer is added once whenever the device has any HSRP row, even if every row
            ' was skipped.
            tempstr = tempstr & vbCrLf & "[output omitted for brevity]"

        End If
        dr.Close()
        buffer1 = tempstr & vbCrLf
    End Sub
    ''' <summary>
    ''' Finds the first tbl_hsrpinfo row of another device in the same group and returns, through
    ''' functoretdeviceip, that device's address on the row's interface (column 6). Returns an empty
    ''' string when no such row exists or its column 0 device number is 0.
    ''' </summary>
    Private Function functiontoret_otherhsrpdevip(ByVal intdevno As Integer, ByVal grpno As Integer) As String
        Dim ip As String = ""
        Dim intdev As Integer
        Dim strintf As String = ""
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select * from tbl_hsrpinfo where ref_dev <> " & intdevno & " and standby_grpno=" & grpno, con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            intdev = dr.Item(0)
            strintf = dr.Item(6)
        End If
        dr.Close()
        If intdev <> 0 Then
            ip = functoretdeviceip(intdev, strintf)
        End If

        functiontoret_otherhsrpdevip = ip
    End Function
    ''' <summary>
    ''' Returns column 3 of the first row in the table named by riptbl whose ref and int_name match,
    ''' or an empty string when none does.
    ''' </summary>
    Private Function functoretdeviceip(ByVal dev_id As Integer, ByVal strinterface As String) As String

        Dim ippp As String = ""
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select * from " & riptbl & " where ref=" & dev_id & " and int_name=?", con)
        ' OleDb binds ? placeholders by position, so the parameter name is only a label; a Nothing
        ' interface name is sent as an empty string.
        cmd.Parameters.AddWithValue("@int_name", If(strinterface, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            ippp = dr.Item(3)

        End If
        dr.Close()

        functoretdeviceip = ippp
    End Function
    Private Function functoipnum(ByVal strip As String) As Long
        Dim lngval As Long = 0
        For Each stroct As String In strip.Split("."c)
            lngval = lngval * 256 + CLng(Val(stroct))
        Next
        Return lngval
    End Function
    ''' <summary>
    ''' Decides Active or Standby for this device by comparing it with every other device's row in
    ''' the group. It starts as Active and only ever moves to Standby, so one stronger peer is
    ''' enough and no later row moves it back. intpriority1 is the device's priority and intgrpno
    ''' the group number.
    ''' </summary>
    Private Function hsrp_routerstate(ByVal intdevno As Integer, ByVal intpriority1 As Integer, ByVal strdevip As String, ByVal intgrpno As Integer, ByVal strdevip1 As String) As String
        Dim dr As OleDbDataReader
        Dim strrstate As String = "Active"
        Dim strpeerip As String = ""
        Dim cmd As New OleDbCommand("select * from tbl_hsrpinfo where ref_dev <> " & intdevno & " and standby_grpno=" & intgrpno, con)
        dr = cmd.ExecuteReader

        If dr.HasRows = True Then

            Do While dr.Read = True
                Dim relintpriority As Integer
                relintpriority = dr.Item(2)
                ' A peer with stored priority 0 counts as 100, matching the callers' default for
                ' the local priority.
                If relintpriority = 0 Then relintpriority = 100
                If relintpriority <> intpriority1 Then
                    If relintpriority > intpriority1 Then
                        strrstate = "Standby"
                    End If
                ElseIf relintpriority = intpriority1 Then
                    ' Each peer is compared by its own address. When either address is empty or
                    ' holds the "UA" marker, an equal-priority row leaves the current result
                    ' unchanged.
                    strpeerip = functoretdeviceip(dr.Item(0), dr.Item(6))
                    If strdevip <> "" And strdevip <> "UA" And strpeerip <> "" And strpeerip <> "UA" Then
                        If functoipnum(strdevip) < functoipnum(strpeerip) Then
                            strrstate = "Standby"
                        End If

                    End If
                End If

            Loop

        End If
        dr.Close()


        hsrp_routerstate = strrstate

    End Function
    ''' <summary>
    ''' Returns column 8 of the device's own tbl_hsrpinfo row for the named interface, or an empty
    ''' string when there is none. The HSRP displays use it as the local address in the tie-break.
    ''' </summary>
    Private Function function_toret_refdevipfromhsrptable(ByVal intdevno As Integer, ByVal strintname As String) As String
        Dim ip As String = ""
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select * from tbl_hsrpinfo where ref_dev = " & intdevno & " and interface_name=?", con)
        cmd.Parameters.AddWithValue("@interface_name", If(strintname, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()

            ip = dr.Item(8)

        End If
        dr.Close()

        function_toret_refdevipfromhsrptable = ip
    End Function
    ''' <summary>
    ''' Builds a CEF-style table of prefix, next hop and interface. The array resets must come
    ''' first, because the neighbour lookups and the own-prefix pass below write into stripaddarr by
    ''' index.
    ''' </summary>
    Private Sub proctodisp_ipcefdet()
        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)
        ' to display the detailed information about ip CEF
        Dim temstr2 As String = ""
        Dim strnxthopdevmask, strnxthopdevip As String
        Dim strname As String
        Dim strdevint As String
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim dr As OleDbDataReader
        ' Only rows that name a next-hop device are read, and of those only interfaces for which
        ' checkmplsenabled is true add rows via fetch_negipnetworkaddrdet1.
        Dim cmd As New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim tempstr As String = ""
        Dim tempstr1 As String = ""
        Dim blnmplsint As Boolean = False
        temstr2 = "Prefix                Next Hop              Interface" & vbCrLf
        Do While dr.Read
            strdevint = dr.Item(0)
            If checkmplsenabled(dr.Item(0), intdevno, deviceused) = True Then

                strname = dr.Item(1)
                strnxthopdevip = dr.Item(2)
                tempstr = fetch_negipnetworkaddrdet1(strname, strnxthopdevip, strdevint)
                temstr2 = temstr2 & tempstr
                blnmplsint = True
            End If
        Loop

        dr.Close()
        ' The device's own prefixes are only collected when some interface runs MPLS.
        If blnmplsint Then
            Dim cmd1 As New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & intdevno & " and ip<>'UA'", con)
            Dim strtemplabipstr As String
            Dim strnxthopip As String

            dr = cmd1.ExecuteReader
            Do While dr.Read
                strnxthopip = dr.Item(0)
                strnxthopdevmask = dr.Item(1)
                strtemplabipstr = subnetanding(strnxthopip, strnxthopdevmask)
                ' stripaddarr always keeps an empty last slot: each value is stored at UBound and
                ' the array then grows by one, so after two values UBound is 2 with slots 0 and 1
                ' filled. Here every own address is reduced with its mask, loopbacks included,
                ' unlike the neighbour rows.
                stripaddarr(UBound(stripaddarr)) = strtemplabipstr
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)

            Loop
            dr.Close()
            ' Runs once stripaddarr holds both the neighbour prefixes and the device's own ones;
            ' its output follows the neighbour rows.
            tempstr1 = fetchotheripsofthe_nexthopdev1_forcef()
        End If


        buffer1 = temstr2 & tempstr1 & vbCrLf


    End Sub
    ''' <summary>
    ''' Reads the first aaaservtbl row of the device, with the server in column 4 and the key in
    ''' column 5; nulls become empty strings.
    ''' </summary>
    Private Sub procto_disptacacsdet()
        ' to display the details of TACACS from the database
        Dim datadis As String = ""
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmd As New OleDbCommand("select * from aaaservtbl where dev_no=" & intdevno, con)
        Dim dr As OleDbDataReader
        Dim strtacserver As String = ""
        Dim strkey As String = ""
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()

            strtacserver = IIf(IsDBNull(dr.Item(4)) = True, "", dr.Item(4))
            strkey = IIf(IsDBNull(dr.Item(5)) = True, "", dr.Item(5))

            ' An empty server gives blank output; timeout and retransmit are fixed text. Space(18
            ' - Len(server)) raises an error for a server name longer than 18 characters.
            If strtacserver = "" Then
                datadis = ""
            Else
                datadis = "TACACS Configuration:" & vbCrLf & "---------------------" & vbCrLf & "Key        = " & strkey & vbCrLf & "Timeout    = 5 seconds" & vbCrLf & "Retransmit = 2 times" & vbCrLf & "Server            (Status)" & vbCrLf & "--------------------------" & vbCrLf & strtacserver & Space(18 - Len(strtacserver)) & "primary"

            End If
        Else
            datadis = ""
        End If
        dr.Close()
        buffer1 = datadis & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads the privilege level from column 8 of the device's first aaaservtbl row, with null
    ''' taken as 0.
    ''' </summary>
    Private Sub procto_dispprevilegelevel()
        Dim datadis As String = ""
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmd As New OleDbCommand("select * from aaaservtbl where dev_no=" & intdevno, con)
        Dim dr As OleDbDataReader
        Dim intprevname As Integer
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()

            intprevname = IIf(IsDBNull(dr.Item(8)) = True, 0, dr.Item(8))

            If intprevname = 0 Then
                datadis = "privilege level is not set"
            Else
                datadis = "privilege level is not set"
            End If
            ' With a row the message is always "Current privilege level is" followed by the
            ' number, even 0. Only a device with no row gets "privilege level is not set".
            datadis = "Current privilege level is " & intprevname
        Else
            datadis = "privilege level is not set"
        End If
        dr.Close()

        buffer1 = datadis & vbCrLf


    End Sub
    ''' <summary>
    ''' Lists MPLS forwarding rows only for the device's own interface whose address equals mpls_ip,
    ''' using the same neighbour lookup as mpls_forwardingtabledet. stripaddarr is not reset here,
    ''' so it must already be dimensioned, and new prefixes go after what it holds. There is no
    ''' own-prefix pass.
    ''' </summary>
    Private Sub mpls_forwardingtabledet_foragivenip(ByVal mpls_ip As String)
        'to display the mpls forwarding information
        Dim strnxthopdevip As String
        Dim strnexhopname As String
        Dim intdevno As Integer
        Dim strdevint As String
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and ip=?", con)
        cmd.Parameters.AddWithValue("@ip", If(mpls_ip, ""))
        dr = cmd.ExecuteReader
        Dim tempstr As String = ""
        Dim tempstr1 As String = ""
        tempstr1 = "Local Tag  Outgoing Tag  Prefix or tunnel Id   Out going interface   Next hop"
        Do While (dr.Read())
            strdevint = dr.Item(0)
            If checkmplsenabled(dr.Item(0), intdevno, deviceused) = True Then

                strnexhopname = dr.Item(1)
                strnxthopdevip = dr.Item(2)
                tempstr = fetch_negipnetworkaddrdet(strnexhopname, strnxthopdevip, strdevint)
                ' Each neighbour block is preceded by a line break and itself ends in one.
                tempstr1 = tempstr1 & vbCrLf & tempstr

            End If
        Loop

        dr.Close()

        buffer1 = tempstr1 & vbCrLf

    End Sub
    ''' <summary>
    ''' Follows the same steps as proctodisp_ipcefdet but with label columns. It resets the shared
    ''' arrays and adds neighbour rows for MPLS-enabled interfaces through
    ''' fetch_negipnetworkaddrdet. Only if at least one was found does it add the device's own
    ''' network addresses to stripaddarr, before fetchotheripsofthe_nexthopdev appends its rows.
    ''' </summary>
    Private Sub mpls_forwardingtabledet()
        'to display the mpls forwarding information
        Dim strnxthopip As String
        Dim strnxthopdevmask, strnxthopdevip As String
        Dim strnexhopname As String
        Dim intdevno As Integer
        Dim strdevint As String
        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim tempstr As String = ""
        Dim tempstr1 As String = ""
        Dim tempstr2 As String = ""
        Dim blnmplsint As Boolean = False
        tempstr1 = "Local Tag  Outgoing Tag  Prefix or tunnel Id   Out going interface   Next hop" & vbCrLf
        Do While (dr.Read())
            strdevint = dr.Item(0)
            If checkmplsenabled(dr.Item(0), intdevno, deviceused) = True Then

                strnexhopname = dr.Item(1)
                strnxthopdevip = dr.Item(2)
                tempstr = fetch_negipnetworkaddrdet(strnexhopname, strnxthopdevip, strdevint)
                tempstr1 = tempstr1 & tempstr
                blnmplsint = True
            End If
        Loop
        ' The reader is closed before cmd1 runs, and dr is reused for the second query.
        dr.Close()
        If blnmplsint Then
            Dim cmd1 As New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & intdevno & " and ip<>'UA'", con)
            Dim strtemplabipstr As String
            dr = cmd1.ExecuteReader
            Do While dr.Read
                strnxthopip = dr.Item(0)
                strnxthopdevmask = dr.Item(1)
                strtemplabipstr = subnetanding(strnxthopip, strnxthopdevmask)
                stripaddarr(UBound(stripaddarr)) = strtemplabipstr
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
            Loop
            dr.Close()
            tempstr2 = fetchotheripsofthe_nexthopdev()
        End If


        buffer1 = tempstr1 & tempstr2 & vbCrLf

    End Sub
    ''' <summary>
    ''' Lists the prefixes behind a neighbour. It looks up the neighbour's device number by name and
    ''' reads its rows whose address differs from strnegip, the address the local device reaches it
    ''' at. Columns 2, 3 and 4 serve as interface, address and mask. Only MPLS-enabled interfaces
    ''' with an address other than "UA" give a row.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet1(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As String

        Dim dr As OleDbDataReader
        Dim tempstr As String = ""
        Dim nxthopdevip As String = ""
        Dim strnxthopdevint As String = ""
        Dim tempstr1 As String = ""
        Dim intlabel, intnxtlbl As Integer
        Dim nxthopdevipstr As String = ""
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(strnegdevname)
        Dim cmd As New OleDbCommand("select * from " & riptbl & " where ref=" & intdevno & " and ip<>?", con)
        cmd.Parameters.AddWithValue("@ip", If(strnegip, ""))
        dr = cmd.ExecuteReader
        Do While (dr.Read)
            If checkmplsenabled(dr.Item(2), intdevno, strnegdevname) = True Then
                strnxthopdevint = dr.Item(2)
                nxthopdevip = dr.Item(3)
                nxthopdevipstr = dr.Item(4)
                tempstr = dr.Item(5)
                If nxthopdevip <> "UA" Then
                    Dim strtemplabipstr As String
                    intlabel = generatempls_label()
                    intnxtlbl = generatempls_label()
                    ' A loopback, matched as "LOOPBACK" anywhere in the upper-cased interface
                    ' name, keeps its full address. Any other interface gives its network address
                    ' from subnetanding with the mask.
                    If InStr(UCase(strnxthopdevint), "LOOPBACK") > 0 Then
                        strtemplabipstr = nxthopdevip
                    Else
                        strtemplabipstr = subnetanding(nxthopdevip, nxthopdevipstr)
                    End If
                    ' Each prefix listed is also recorded in stripaddarr, using the same
                    ' empty-last-slot growth.
                    stripaddarr(UBound(stripaddarr)) = strtemplabipstr
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
                    ' Row layout: prefix padded to 22, neighbour address padded to 22, then the
                    ' local interface name.
                    tempstr1 = tempstr1 & strtemplabipstr & Space(22 - Len(strtemplabipstr)) & strnegip & Space(22 - Len(strnegip)) & strdevintname & vbCrLf
                End If
            End If
        Loop
        dr.Close()

        fetch_negipnetworkaddrdet1 = tempstr1

    End Function
    ''' <summary>
    ''' Uses the same selection and prefix rules as fetch_negipnetworkaddrdet1. Each row also
    ''' carries two values from generatempls_label as local and outgoing label, and the local
    ''' interface name is first passed through functocheck_waninterfaces.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As String

        Dim dr As OleDbDataReader
        Dim tempstr As String = ""
        Dim nxthopdevip As String = ""
        Dim strnxthopdevint As String = ""
        Dim tempstr1 As String = ""
        Dim intlabel, intnxtlbl As Integer
        Dim nxthopdevipstr As String = ""
        Dim strnxtdevintname As String = strdevintname
        strnxtdevintname = functocheck_waninterfaces(strnxtdevintname)
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(strnegdevname)
        Dim cmd As New OleDbCommand("select * from " & riptbl & " where ref=" & intdevno & " and ip<>?", con)
        cmd.Parameters.AddWithValue("@ip", If(strnegip, ""))
        dr = cmd.ExecuteReader
        Do While (dr.Read)
            If checkmplsenabled(dr.Item(2), intdevno, strnegdevname) = True Then
                strnxthopdevint = dr.Item(2)
                nxthopdevip = dr.Item(3)
                nxthopdevipstr = dr.Item(4)
                tempstr = dr.Item(5)
                If nxthopdevip <> "UA" Then
                    Dim strtemplabipstr As String
                    intlabel = generatempls_label()
                    intnxtlbl = generatempls_label()
                    If InStr(UCase(strnxthopdevint), "LOOPBACK") > 0 Then
                        strtemplabipstr = nxthopdevip
                    Else
                        strtemplabipstr = subnetanding(nxthopdevip, nxthopdevipstr)
                    End If
                    stripaddarr(UBound(stripaddarr)) = strtemplabipstr
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
                    ' Label columns are padded by digit count, e.g. a local label 16 gets 11 - 2 =
                    ' 9 spaces and an outgoing label 17 gets 12. Prefix and interface are padded
                    ' to 22 before the neighbour address.
                    tempstr1 = tempstr1 & intlabel & Space(11 - Len(CStr(intlabel))) & intnxtlbl & Space(14 - Len(CStr(intnxtlbl))) & strtemplabipstr & Space(22 - Len(strtemplabipstr)) & strnxtdevintname & Space(22 - Len(strnxtdevintname)) & strnegip & vbCrLf
                End If
            End If
        Loop
        dr.Close()

        fetch_negipnetworkaddrdet = tempstr1

    End Function
    ''' <summary>
    ''' For each addressed interface of the device named strtmpnxthopdev, derives a prefix: a
    ''' loopback address as is, otherwise the masked network. Unless checknegipexistalready reports
    ''' that prefix, it is printed with strdevip1 as next hop and strint1 as interface.
    ''' checkipaddfinalrepeat against deviceinfoarr suppresses a repeated prefix and next-hop pair.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_1(ByVal strint1, ByVal strdevip1, ByVal strtmpnxthopdev) As String

        'to fetch the other ips of the next hop devices
        Dim tempstr As String = ""
        Dim strip, strmask, stremegip As String
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        Dim dr As OleDbDataReader
        Dim cmd As New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & intdevno & " and ip<>'UA'", con)
        dr = cmd.ExecuteReader
        Do While dr.Read
            Dim intname As String
            intname = dr.Item(0)
            strip = dr.Item(1)
            strmask = dr.Item(2)
            If InStr(UCase(intname), "LOOPBACK") > 0 Then
                stremegip = strip
            Else
                stremegip = subnetanding(strip, strmask)
            End If
            If checknegipexistalready(stremegip) = False Then
                Dim intlabel, intnxtlbl As Integer
                intlabel = generatempls_label()
                intnxtlbl = generatempls_label()
                If checkipaddfinalrepeat(deviceinfoarr, stremegip, strdevip1) = False Then
                    tempstr = tempstr & stremegip & Space(22 - Len(stremegip)) & strdevip1 & Space(22 - Len(strdevip1)) & strint1 & vbCrLf

                End If
                ' The pair is stored as "prefix#next hop" whether or not a row was printed, with
                ' the same empty-last-slot growth as stripaddarr.
                deviceinfoarr(UBound(deviceinfoarr)) = stremegip & "#" & strdevip1
                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
            End If

        Loop


        dr.Close()


        fetchotheripsofthe_nexthopdev1_1 = tempstr

    End Function
End Module
