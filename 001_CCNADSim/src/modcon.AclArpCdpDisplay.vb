' Builds the text of router show commands for access lists, the ARP table and CDP status from an
' OLE DB database, and leaves the result in buffer1. The access-list and ARP routines first
' resolve the current device (deviceused) to its dev_no through rdevtble. They then read that
' device's rows from tables such as access_list, Ext_Aclist, Namd_Aclist, ARP and riptbl, and
' format one line or block per row. CDP settings come from rvblestble, a wide table in which each
' row is a config variable and each device has its own column; several fetch helpers read it. All
' routines share the module connection con, and every display routine assigns buffer1, replacing
' whatever an earlier command left there.
Imports System.Data.OleDb
Imports DordeRen
Partial Module modcon
#Region "sh access-lists"
    ''' <summary>
    ''' Assembles show access-lists output: standard lists first, then extended, then named. Each
    ''' kind comes from its own table, filtered by the device number.
    ''' </summary>
    Private Sub disp_routeracclistdet() ' display all access-list config
        Dim findarray() As Boolean
        Dim accarray(,) As String
        Dim buff, output, tmp_output As String
        Dim rs, rs1, rs2 As OleDb.OleDbDataReader
        Dim dev As Integer
        Dim clm As Integer
        Dim access_list_allowed As Boolean
        Dim accesslist_num As Integer
        Dim routing_option, routing_wildmask, accessnumber, permit_que As String
        Dim strsrc_ip, source_wildmask, strdest_ip, destination_wildmask, permopt As String
        Dim portno As Integer
        output = ""
        Dim cmd2 As OleDbCommand
        ' Resolves deviceused to its dev_no. When no row matches, dev stays 0 and the later
        ' queries match only rows with device reference 0.
        cmd2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ' If(deviceused, "") gives the parameter an empty string instead of Nothing, so the
        ' command always has a value to bind.
        cmd2.Parameters.AddWithValue("?", If(deviceused, ""))
        rs2 = cmd2.ExecuteReader
        If rs2.HasRows = True Then
            rs2.Read()
            dev = rs2.GetValue(0)
        End If
        rs2.Close()
        Dim cmd As OleDbCommand
        ' One row per standard entry: column 0 is the list number, 1 the address, 2 the wildcard
        ' and 3 the deny flag.
        cmd = New OleDbCommand("SELECT * FROM access_list where ref_devce = " & dev, con)
        rs = cmd.ExecuteReader
        While rs.Read
            accesslist_num = rs.GetValue(0)
            routing_option = rs.GetValue(1)
            wild_mask = rs.GetValue(2)
            access_list_allowed = rs.GetValue(3)

            ' A set flag prints deny and a clear flag prints permit.
            If access_list_allowed = True Then
                permopt = "deny"
            Else
                permopt = "permit"
            End If
            If routing_option = "0.0.0.0" And wild_mask = "255.255.255.255" Then
                output = output & vbCrLf & "Standard IP access-list " & accesslist_num & "(compiled)"
                output = output & vbCrLf & permopt & " any"

            Else
                ' Every other entry prints the address, two spaces, then "wildcard bits" and the
                ' wildcard.
                output = output & vbCrLf & "Standard IP access-list " & accesslist_num & "(compiled)"
                output = output & vbCrLf & permopt & " " & routing_option & "  " & "wildcard bits " & wild_mask


            End If

        End While
        rs.Close()
        '------------------------------ Extended Acc Lists
        Dim extended_acclists, namd_acclists As String
        extended_acclists = ""
        namd_acclists = ""
        ' Both helpers return an empty string when the device has no rows, and the tests below
        ' then add no extra line break.
        extended_acclists = fetchextendedacclistdet(dev)
        namd_acclists = fetchnamedacclistdet(dev)
        If (extended_acclists <> "") Then
            output = output & vbCrLf & extended_acclists
        End If
        '-------------------------- Namd Acc Lists
        If (namd_acclists <> "") Then
            output = output & vbCrLf & namd_acclists
        End If
        ' When nothing is found, buffer1 is set to an empty string.
        If Trim(output) <> "" Then
            buffer1 = output & vbCrLf
        Else
            buffer1 = ""
        End If
    End Sub
    ''' <summary>
    ''' Builds the extended access-list text for dev_id from Ext_Aclist, one header-plus-rule block
    ''' per row. Rows are printed in read order, with no grouping by list number.
    ''' </summary>
    Private Function fetchextendedacclistdet(ByVal dev_id As Integer) As String
        Dim output, strsrc_ip, source_wildmask, strdest_ip, destination_wildmask, permopt As String
        Dim portno As Integer
        Dim acclist_no As Integer
        Dim permit_que As String
        output = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("select * from Ext_Aclist where ref_device = " & dev_id, con)
        Dim rs As OleDbDataReader
        Dim config_enabled As Boolean
        rs = cmd.ExecuteReader
        While rs.Read
            acclist_no = rs.GetValue(0)
            config_enabled = rs.GetValue(1)
            Dim access_list_allowed As Boolean
            access_list_allowed = rs.GetValue(2)
            permit_que = rs.GetValue(3)
            strsrc_ip = rs.GetValue(4)
            source_wildmask = rs.GetValue(5)
            Dim srcportopt As String
            Dim srcportno As Integer
            srcportopt = rs.GetValue(6)
            srcportno = rs.GetValue(7)
            strdest_ip = rs.GetValue(8)
            destination_wildmask = rs.GetValue(9)
            Dim dstportopt As String
            dstportopt = rs.GetValue(10)
            ' Column 7 holds the source port and column 11 the destination port.
            portno = rs.GetValue(11)
            ' The enabled flag in column 1 takes precedence: it prints permit even when the flag
            ' in column 2 is also set.
            If config_enabled = True Then
                permopt = "permit"
            ElseIf access_list_allowed = True Then
                permopt = "deny"
            End If
            '''''''''''check for conditions

            If strsrc_ip = "0.0.0.0" And source_wildmask = "255.255.255.255" And strdest_ip = "0.0.0.0" And destination_wildmask = "255.255.255.255" Then
                'permit ip any any
                output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " any" & fmtaclport(srcportopt, CStr(srcportno)) & " any"

            ElseIf strsrc_ip = "0.0.0.0" And source_wildmask = "255.255.255.255" And destination_wildmask = "0.0.0.0" Then
                'permit ip any host ip
                If dstportopt <> "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " any" & fmtaclport(srcportopt, CStr(srcportno)) & " host " & strdest_ip & " " & dstportopt & " " & portno
                ElseIf dstportopt = "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " any" & fmtaclport(srcportopt, CStr(srcportno)) & " host " & strdest_ip
                End If

            ElseIf strdest_ip = "0.0.0.0" And destination_wildmask = "255.255.255.255" And source_wildmask = "0.0.0.0" Then
                'permit ip host srcip any
                If dstportopt <> "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " host " & strsrc_ip & fmtaclport(srcportopt, CStr(srcportno)) & " any " & dstportopt & " " & portno
                ElseIf dstportopt = "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " host " & strsrc_ip & fmtaclport(srcportopt, CStr(srcportno)) & " any"
                End If

            ElseIf strdest_ip = "0.0.0.0" And destination_wildmask = "255.255.255.255" And source_wildmask <> "0.0.0.0" Then

                'permit ip wcdbtsrc any
                If dstportopt <> "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " " & strsrc_ip & " " & source_wildmask & fmtaclport(srcportopt, CStr(srcportno)) & " any " & dstportopt & " " & portno
                ElseIf dstportopt = "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " " & strsrc_ip & " " & source_wildmask & fmtaclport(srcportopt, CStr(srcportno)) & " any"
                End If

            Else
                If dstportopt <> "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " " & strsrc_ip & " " & source_wildmask & fmtaclport(srcportopt, CStr(srcportno)) & " " & strdest_ip & " " & destination_wildmask & " " & dstportopt & " " & portno
                ElseIf dstportopt = "UA" Then
                    output = output & vbCrLf & "Extended IP access-list " & acclist_no & vbCrLf & permopt & " " & permit_que & " " & strsrc_ip & " " & source_wildmask & fmtaclport(srcportopt, CStr(srcportno)) & " " & strdest_ip & " " & destination_wildmask
                End If

            End If


        End While
        rs.Close()

        ' Returns an empty string when dev_id has no rows.
        fetchextendedacclistdet = output

    End Function
    ''' <summary>
    ''' Builds named extended access lists for dev_id, taking the name from Namd_Aclist and the
    ''' rules from Namd_Aclist_Det.
    ''' </summary>
    Private Function fetchnamedacclistdet(ByVal dev_id As Integer) As String
        Dim output, strsrc_ip, source_wildmask, strdest_ip, destination_wildmask, permopt As String
        Dim portno As String
        Dim srcportno As String
        Dim acclist_no As Integer
        Dim permit_que As String
        output = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("select * from Namd_Aclist where ref_dev =" & dev_id, con)
        Dim rs, rs2 As OleDbDataReader
        Dim config_enabled As Boolean
        Dim accessname, srcportopt, dstportopt, name_acc_num As String
        Dim access_list_allowed, permopt1 As Boolean
        Dim acces_id As Integer

        ' Only the first Namd_Aclist row is read, so every rule below prints under that one name.
        ' With no row the name stays empty.
        rs2 = cmd.ExecuteReader
        accessname = ""
        If rs2.HasRows Then
            rs2.Read()
            accessname = rs2.GetValue(0)
        End If
        rs2.Close()
        Dim cmd1 As OleDbCommand
        cmd1 = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev = " & dev_id, con)
        rs = cmd1.ExecuteReader
        While rs.Read
            ' Column 0 is read twice, once as the permit flag and once as acces_id.
            permopt1 = rs.GetValue(0)
            access_list_allowed = rs.GetValue(1)
            acces_id = rs.GetValue(0)
            permit_que = rs.GetValue(2)
            strsrc_ip = rs.GetValue(3)
            source_wildmask = rs.GetValue(4)
            srcportopt = rs.GetValue(5)
            srcportno = rs.GetValue(6)
            strdest_ip = rs.GetValue(7)
            destination_wildmask = rs.GetValue(8)
            dstportopt = rs.GetValue(9)
            portno = rs.GetValue(10)
            ' Same precedence as the extended lists: the permit flag wins over the deny flag.
            If permopt1 = True Then
                permopt = "permit"
            ElseIf access_list_allowed = True Then
                permopt = "deny"
            End If
            If strsrc_ip = "0.0.0.0" And source_wildmask = "255.255.255.255" And strdest_ip = "0.0.0.0" And destination_wildmask = "255.255.255.255" Then
                'permit ip any any
                output = output & vbCrLf & "Extended IP access list " & accessname & vbCrLf & permopt & " " & permit_que & " any any"
            Else
                ' The source shrinks to host or any, but here the destination always prints as
                ' address and wildcard. Ports go through fmtaclport, so a "UA" option omits them;
                ' a host source with option eq and port 23 gives "host <address> eq 23".
                output = output & vbCrLf & "Extended IP access list " & accessname & vbCrLf & permopt & " " & permit_que & " " & If(source_wildmask = "0.0.0.0", "host " & strsrc_ip, If(strsrc_ip = "0.0.0.0" And source_wildmask = "255.255.255.255", "any", strsrc_ip & " " & source_wildmask)) & fmtaclport(srcportopt, srcportno) & " " & strdest_ip & " " & destination_wildmask & fmtaclport(dstportopt, portno)


            End If


        End While
        rs.Close()

        fetchnamedacclistdet = output
    End Function
    ''' <summary>
    ''' Formats an optional port clause: "UA" means no port and yields an empty string. Otherwise
    ''' ("eq", "80") yields " eq 80", whose leading space separates it from the preceding address.
    ''' </summary>
    Private Function fmtaclport(ByVal portopt As String, ByVal port As String) As String
        If portopt <> "UA" Then
            fmtaclport = " " & portopt & " " & port
        Else
            fmtaclport = ""
        End If
    End Function
#End Region

#Region "Sh-Arp Table"
    ''' <summary>
    ''' Builds show arp with exactly one row per interface of deviceused, filled in from the ARP
    ''' table.
    ''' </summary>
    Private Sub disp_routerarpdet() ' cmd- show arp 
        Dim out1 As String
        Dim no, j As Integer
        Dim tmpmac_addr, tmpip_addr As String
        Dim rs, rs1 As OleDb.OleDbDataReader
        Dim arpintname As String
        tmpmac_addr = ""
        tmpip_addr = ""
        out1 = "Protocol   Address           Age (min)  Hardware Addr     Type   Interface"

        Dim cmd1 As OleDbCommand
        ' no is the device number used to scope the ARP lookup; it stays 0 if deviceused is not
        ' found.
        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        rs = cmd1.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            no = rs.GetValue(0)
        End If
        rs.Close()
        Dim cmd As OleDbCommand
        ' Each interface of the device yields one output line whether or not it has an ARP entry.
        cmd = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mac_addr] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))

        rs = cmd.ExecuteReader
        While rs.Read

            interface_type = rs.GetValue(0)

            arpintname = interface_type
            ' The converted name is used only for display; the ARP query below still matches on
            ' the raw interface_type.
            arpintname = functocheck_waninterfaces(arpintname)

            Dim cmd2 As OleDbCommand
            cmd2 = New OleDbCommand("select * from ARP where int_name = ? and ref = " & no, con)
            cmd2.Parameters.AddWithValue("?", If(interface_type, ""))
            rs1 = cmd2.ExecuteReader
            ' An interface without an ARP row prints "UA" for both address and MAC. When several
            ' rows exist, only the first is shown.
            If rs1.HasRows = False Then
                tmpip_addr = "UA"
                tmpmac_addr = "UA"
            ElseIf rs1.HasRows = True Then
                rs1.Read()
                tmpip_addr = rs1.GetValue(1)
                tmpmac_addr = rs1.GetValue(2)

            End If
            rs1.Close()
            ' Age is fixed at 120 and type at ARPA. Address and MAC are padded to 18 characters,
            ' so "UA" gets 16 spaces, and Space throws if either value exceeds 18 characters.
            out1 = out1 & vbCrLf & "Internet   " & tmpip_addr & Space(18 - Len(tmpip_addr)) & "120        " & tmpmac_addr & Space(18 - Len(tmpmac_addr)) & "ARPA   " & arpintname
        End While
        rs.Close()
        buffer1 = out1 & vbCrLf
    End Sub

#End Region

#Region "Shc DP Neighbor"
    ''' <summary>
    ''' Lists the CDP neighbours of deviceused. Each up interface with protocol 'd' contributes an
    ''' entry when it records a neighbour device name.
    ''' </summary>
    Private Sub disp_routercdpneighdet() ' cmd- show cdp neighbors detail
        Dim strtmpdevname, holdtime, out1, strtmpplatform, validintname As String
        Dim rs, rs1 As OleDb.OleDbDataReader
        Dim rs2 As OleDb.OleDbDataReader
        Dim dev_id As Integer
        Dim int_stat As Boolean
        validintname = ""
        out1 = ""
        dev_id = 0
        out1 = "Capability Codes: R - Router, T - Trans Bridge, B - Source Route Bridge " & vbCrLf & "S -Switch, H - Host, i - IGMP, r - Repeater " & vbCrLf & "Device ID      Local Intrfce         HoldTime   Capability   Platform    Port ID"
        Dim cmd1 As OleDbCommand
        cmd1 = New OleDbCommand("SELECT int_name,next_hop_devname,next_hop_intname,next_hopip FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'd' and [" & riptbl & "].[int_status] = yes ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        rs1 = cmd1.ExecuteReader
        While rs1.Read
            validintname = rs1.GetValue(0)

            validintname = functocheck_waninterfaces(validintname)

            ' interface_type holds the neighbour's interface name (column 2). It fills the Port ID
            ' column and is also used to look up that interface's status on the neighbour.
            interface_type = rs1.GetValue(2)
            Dim finalintname As String
            finalintname = interface_type
            finalintname = functocheck_waninterfaces(finalintname)
            strtmpdevname = rs1.GetValue(1)
            ' Empty names and "UA" mark interfaces with no neighbour, and those are skipped.
            If strtmpdevname <> "" And strtmpdevname <> "UA" Then
                ' The holdtime is read from the neighbour's own column in the config table, not
                ' from the column for deviceused.
                holdtime = fetchcdpholdtime(strtmpdevname)
                strtmpplatform = fetchdevplatform(strtmpdevname)
                Dim cmd As OleDbCommand
                ' Precondition: the neighbour must exist in rdevtble and have that interface in
                ' riptbl. Both readers call GetValue right after Read without checking for a row,
                ' and column 0 of rdevtble is taken as dev_no.
                cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(strtmpdevname, ""))
                rs = cmd.ExecuteReader
                rs.Read()
                dev_id = rs.GetValue(0)
                rs.Close()
                Dim cmd2 As OleDbCommand
                cmd2 = New OleDbCommand("select int_status from " & riptbl & " where int_name = ? and ref=" & dev_id, con)
                cmd2.Parameters.AddWithValue("?", If(interface_type, ""))
                rs2 = cmd2.ExecuteReader
                rs2.Read()
                int_stat = rs2.GetValue(0)
                rs2.Close()
                If Len(strtmpdevname) >= Len("Device ID") Then
                    Dim wdtcnt1 As Integer
                    wdtcnt1 = Len(strtmpdevname) - Len("Device ID") + 2
                Else
                    Dim wdtcnt1 As Integer
                    wdtcnt1 = Len("Device ID") - Len(strtmpdevname) + Len("Device ID") - Len(strtmpdevname)
                End If
                If Len(interface_type) >= Len("Local Intrfce") Then
                    Dim wdtcnt2 As Integer
                    wdtcnt2 = Len(interface_type) - Len("Local Intrfce") + 2
                Else
                    Dim wdtcnt2 As Integer
                    wdtcnt2 = Len("Local Intrfce") - Len(interface_type) + Len("Local Intrfce") - Len(interface_type)
                End If
                ' A neighbour appears only when its own end of the link is up. Columns are padded
                ' to 15, 22, 11 and 11 characters, and Space throws if an interface or holdtime is longer.
                ' Capability is always R, and each entry ends with a blank line.
                If int_stat = True Then
                    out1 = out1 & vbCrLf & strtmpdevname & Space(Math.Max(0, 15 - Len(strtmpdevname))) & validintname & Space(22 - Len(validintname)) & holdtime & Space(11 - Len(holdtime)) & "R             " & strtmpplatform & Space(Math.Max(0, 11 - Len(strtmpplatform))) & finalintname & vbCrLf
                End If
            End If

        End While
        rs1.Close()
        ' buffer1 holds the three header lines even when no neighbour qualifies.
        buffer1 = out1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the named device's Dev_cat from the Device table, shown as Platform, or an empty
    ''' string when the name is not found.
    ''' </summary>
    Private Function fetchdevplatform(ByVal devname As String) As String
        fetchdevplatform = ""
        Dim strplatform As String
        strplatform = ""
        Dim rs As OleDb.OleDbDataReader
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("select Dev_cat from Device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("?", If(devname, ""))
        rs = cmd.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            strplatform = rs.GetValue(0)
        End If
        rs.Close()
        fetchdevplatform = strplatform

    End Function
#End Region

#Region "sh cdp Interface"
    ''' <summary>
    ''' Builds show cdp interface, one block per interface row of deviceused from int_device joined
    ''' to int_det.
    ''' </summary>
    Private Sub disp_routercdpinterfacedet() ' cmd- show cdp interface(det)

        Dim out1, localintt, strholdtime, strcdpsendfreq As String
        Dim rs As OleDb.OleDbDataReader
        out1 = ""
        localintt = ""
        strholdtime = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rs = cmd.ExecuteReader
        While rs.Read
            ' Send interval and holdtime come from the column for deviceused in the config table,
            ' so they are the same for every interface unless replaced below.
            strcdpsendfreq = fetchcdpsend()
            strholdtime = fetchcdpholdtime(deviceused)
            ' When column 13 of the joined row is "disabled", the values 180 and 60 replace them.
            ' Indices follow SELECT * order with int_device's columns first, so adding a column to
            ' int_device shifts every index used here.
            If CStr(rs.GetValue(13)) = "disabled" Then
                strholdtime = "180"
                strcdpsendfreq = "60"
            End If
            localintt = rs.GetValue(3)
            localintt = functocheck_waninterfaces(localintt)

            ' Columns 6, 7 and 11 fill the status, line-protocol and encapsulation fields. The
            ' send interval is printed without a unit.
            out1 = out1 & vbCrLf & localintt & " is " & rs.GetValue(6) & " , line protocol is " & rs.GetValue(7) & " ,Encapsulation " & rs.GetValue(11) & vbCrLf & "Sending CDP packets every " & strcdpsendfreq & vbCrLf & "Holdtime is " & strholdtime & " seconds"


        End While
        rs.Close()
        buffer1 = out1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads the cdp_send row of rvblestble, whose columns are named after devices, and returns the
    ''' value in the column for deviceused, matched case-insensitively. It returns Nothing when no
    ''' column matches or no row exists.
    ''' </summary>
    Private Function fetchcdpsend() As String

        Dim resulttable As New DataTable
        Dim oleDa As OleDbDataAdapter
        oleDa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_send' ", con)
        oleDa.Fill(resulttable)
        ' Only the first row is examined: the inner Exit For leaves the column loop, and the outer
        ' Exit For then ends the row loop unconditionally.
        For Each row As DataRow In resulttable.Rows
            For Each column As DataColumn In resulttable.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    fetchcdpsend = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next

    End Function
    ''' <summary>
    ''' Same lookup as fetchcdpsend but for cdp_holdtime and for any device name passed in, which
    ''' lets the neighbour display read another device's holdtime.
    ''' </summary>
    Private Function fetchcdpholdtime(ByVal strtmpdevname As String) As String

        Dim resulttable As New DataTable
        Dim oleDa As OleDbDataAdapter
        oleDa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_holdtime' ", con)
        oleDa.Fill(resulttable)
        For Each row As DataRow In resulttable.Rows
            For Each column As DataColumn In resulttable.Columns
                If StrComp(column.ColumnName, strtmpdevname, CompareMethod.Text) = 0 Then
                    fetchcdpholdtime = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next

    End Function
#End Region

#Region "sh cdp traffic"
    ''' <summary>
    ''' Prints fixed CDP traffic counters without reading the database.
    ''' </summary>
    Private Sub disp_routercdptrafficdet() ' cmd- show cdp traffic
        Dim out1 As String

        out1 = "Total Packets output: 445, Input: 350" & vbCrLf & "Hdr syntax: 0, Chksum error: 0, Encaps failed: 3" & vbCrLf & "No memory: 0, Invalid packet: 0, Fragmented: 0" & vbCrLf & "CDP version 1 advertisements output:352,input:146"
        buffer1 = out1 & vbCrLf
    End Sub
#End Region

#Region "sh cdp"
    ''' <summary>
    ''' Builds show cdp from three variables in rvblestble, but only after check_cdpenabled confirms
    ''' that CDP is enabled for deviceused.
    ''' </summary>
    Private Sub disp_routercdpdet() ' cmd- show cdp
        Dim chk_cdpenabled, val_cdpen As Boolean
        Dim resulttable As New DataTable
        Dim oleDa As OleDbDataAdapter
        Dim cdpsentfreq, cdpholdtime, cdpadvertise As String
        cdpsentfreq = ""
        cdpholdtime = ""
        cdpadvertise = ""
        chk_cdpenabled = check_cdpenabled()

        ' Any status other than "enable", including a missing one, gives the not-enabled message.
        If chk_cdpenabled <> True Then
            buffer1 = "% CDP is not enabled" & vbCrLf
        Else
            ' If deviceused has no column, the strings stay empty and the lines print with blank
            ' values.
            oleDa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_send' ", con)
            oleDa.Fill(resulttable)
            For Each row As DataRow In resulttable.Rows
                For Each column As DataColumn In resulttable.Columns
                    If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cdpsentfreq = row(column)
                        Exit For
                    End If
                Next
                Exit For
            Next
            ' Fill appends rows to the reused table, and the loops read only the first row.
            ' Clearing is needed, or the holdtime and advertise lookups would read the cdp_send
            ' row again. Clear keeps the columns, which still match because every query selects *
            ' from the same table.
            resulttable.Rows.Clear()
            oleDa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_holdtime' ", con)
            oleDa.Fill(resulttable)
            For Each row As DataRow In resulttable.Rows
                For Each column As DataColumn In resulttable.Columns
                    If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cdpholdtime = row(column)
                        Exit For
                    End If
                Next
                Exit For
            Next
            resulttable.Rows.Clear()
            oleDa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_advertise' ", con)
            oleDa.Fill(resulttable)
            For Each row As DataRow In resulttable.Rows
                For Each column As DataColumn In resulttable.Columns
                    If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cdpadvertise = row(column)
                        Exit For
                    End If
                Next
                Exit For
            Next
            resulttable.Rows.Clear()
            buffer1 = "Global CDP information:" & vbCrLf & "Sending CDP packets every " & cdpsentfreq & " seconds" & vbCrLf & "Sending a holdtime value of " & cdpholdtime & " seconds" & vbCrLf & "sending CDPV2 advertisements is " & cdpadvertise & vbCrLf
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the column for deviceused in the cdp_enabled row reads "enable".
    ''' "disable", any other value, or no matching column or row all give False.
    ''' </summary>
    Private Function check_cdpenabled() As Boolean
        check_cdpenabled = False
        Dim resulttable As New DataTable
        Dim oleDa As OleDbDataAdapter
        Dim tmp_cdpstatus As String
        tmp_cdpstatus = ""
        oleDa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_enabled' ", con)
        oleDa.Fill(resulttable)
        For Each row As DataRow In resulttable.Rows
            For Each column As DataColumn In resulttable.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tmp_cdpstatus = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next
        resulttable.Rows.Clear()
        If tmp_cdpstatus = "enable" Then
            check_cdpenabled = True
        ElseIf tmp_cdpstatus = "disable" Then
            check_cdpenabled = False
        End If
    End Function



#End Region



End Module
