' Builds the text output of simulated commands for the device named in deviceused: a CEF summary,
' plus the ipconfig /all, /release and /renew and arp listings of a PC. All methods query the
' shared OleDb connection con and the tables named by riptbl, rdevtble and rvblestble, with 'UA'
' used as the marker for an unset field. The CEF summary runs in a fixed order.
' proctodisp_ipcefsummarydet resets the shared arrays stripaddarr and deviceinfoarr, and helpers
' then append to them and return counts. The total of one-hop and two-hop counts becomes the
' prefix count, written to buffer1. The ipconfig functions read pcipv4prop first and fall back to
' interface rows; a release deletes that row, so a later renew returns an empty string.
Partial Module modciscocp

    Private Sub proctodisp_ipcefsummarydet()
        Dim negsrcdevname As String
        Dim negsrcip As String = ""
        Dim strnegaddpar, strstripadd As String
        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        ' Each shared array starts as one empty slot. Every append writes the last slot and then
        ' grows the array by one, so the last slot is always empty and UBound equals the number of
        ' entries.
        stripaddarr = New String(0) {}
        deviceinfoarr = New String(0) {}

        ' This device number is the ref key that selects the device's interface rows in riptbl.
        Dim devnum = functoret_devnumfrom_routdevtable(deviceused)
        ' First pass: for each interface with a known next-hop device, count the networks on that
        ' neighbour.
        cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hopip from " + riptbl + " where ref=" + devnum.ToString + " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim tmpcntrforipce As Integer = 0
        While dr.Read
            strnegaddpar = dr(0)
            ' Only interfaces for which checkmplsenabled returns True contribute neighbour
            ' prefixes.
            Dim chkrtr = checkmplsenabled(dr(0), devnum, deviceused)
            If chkrtr = True Then
                negsrcdevname = dr(1)
                negsrcip = dr(2)
                tmpcntrforipce += fetch_negipnetworkaddrdet1_forcefsummary(negsrcdevname, negsrcip, strnegaddpar)
            End If
        End While
        dr.Close()

        ' Second pass adds this device's own assigned interface networks to stripaddarr. They are
        ' not added to tmpcntrforipce.
        cmd = New OleDb.OleDbCommand("select ip,mask from " + riptbl + " where ref=" + devnum.ToString + " and ip<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim stmptblmask As String = ""
        While dr.Read
            strstripadd = dr(0)
            stmptblmask = dr(1)
            ' Unlike the helpers, this pass runs every address through subnetanding, including
            ' loopbacks.
            strstripadd = subnetanding(strstripadd, stmptblmask)
            stripaddarr(UBound(stripaddarr)) = strstripadd
            ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
        End While
        dr.Close()
        ' Adds the networks found on devices two hops away, reached through each neighbour.
        Dim tmppcipcenfetch As Integer = fetchotheripsofthe_nexthopdev1_forcefsummary()
        tmpcntrforipce += tmppcipcenfetch
        Dim strfinalcefstr As String
        ' There are three outcomes. With no prefixes, the text depends on check_ipcefenabled.
        ' Otherwise the single count fills every field; a total of 5 gives "5 prefixes (5/0
        ' fwd/non-fwd)" and "(5 entries at this epoch)".
        If tmpcntrforipce = 0 And check_ipcefenabled(deviceused) = True Then
            strfinalcefstr = "IPv4(CEF is enabled And running)"
        ElseIf tmpcntrforipce = 0 And check_ipcefenabled(deviceused) = False Then
            strfinalcefstr = "% CEF not running"
        Else
            strfinalcefstr = "IPv4(CEF is enabled And running)" + vbCrLf + "VRF Default:" + vbCrLf + tmpcntrforipce.ToString + " prefixes (" + tmpcntrforipce.ToString + "/0 fwd/non-fwd)Table id 0, 1 resets" + vbCrLf + "Database epoch: 0 (" + tmpcntrforipce.ToString + " entries at this epoch)"
        End If
        ' The result goes to buffer1 with a trailing CRLF instead of being returned.
        buffer1 = strfinalcefstr + vbCrLf
    End Sub

    ''' <summary>
    ''' Returns how many new networks were found on the neighbours of each neighbour, with the
    ''' current device left out.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_forcefsummary() As Integer
        Dim tmpstrarr(0) As String
        Dim tmpnxtdevname As String
        Dim cntr As Integer = 0
        Dim devnum = functoret_devnumfrom_routdevtable(deviceused)

        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        ' These are the same rows as the first pass in the caller. They are buffered into
        ' tmpstrarr and the reader is closed, so only one reader is open on con while the nested
        ' queries run.
        cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hopip from " + riptbl + " where ref=" + devnum.ToString + " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim ipintname As String
        While dr.Read
            ' Fields are joined with '#'. The later Split relies on none of them containing '#'.
            Dim inipstr As String = dr(0) & "#" & dr(1) & "#" & dr(2)
            tmpstrarr(UBound(tmpstrarr)) = inipstr
            ReDim Preserve tmpstrarr(UBound(tmpstrarr) + 1)
        End While
        dr.Close()

        ' The upper bound stops one short of UBound to skip the trailing empty slot.
        For icntr As Integer = 0 To UBound(tmpstrarr) - 1
            Dim spltarr() As String = Split(tmpstrarr(icntr), "#")
            ipintname = spltarr(0)
            tmpnxtdevname = spltarr(1)
            Dim tmpsrcdevip = spltarr(2)
            Dim tmpdevnum1 = functoret_devnumfrom_routdevtable(tmpnxtdevname)

            Dim dr1 As OleDb.OleDbDataReader
            Dim cmd1 As OleDb.OleDbCommand
            ' Lists the neighbour's own next-hop devices. It excludes 'UA' and the current device,
            ' so the walk does not return to its starting point.
            cmd1 = New OleDb.OleDbCommand("select next_hop_devname from " + riptbl + " where ref=" + CInt(tmpdevnum1).ToString + " and next_hop_devname<>'UA'" + "  and next_hop_devname<>?", con)
            cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
            dr1 = cmd1.ExecuteReader
            Dim nxtdevname As String
            While dr1.Read
                nxtdevname = dr1(0)
                ' Each second-hop device is scored against the neighbour IP that links it back to
                ' this device's interface.
                cntr += fetchotheripsofthe_nexthopdev1_1_forcefsummary(ipintname, tmpsrcdevip, nxtdevname)
            End While
            dr1.Close()
        Next

        fetchotheripsofthe_nexthopdev1_forcefsummary = cntr
    End Function

    ''' <summary>
    ''' Counts networks on strtmpnxthopdev that are not yet recorded, as ip#neighbour-ip pairs in
    ''' deviceinfoarr.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_1_forcefsummary(ByVal strint1 As String, ByVal strdevip1 As String, ByVal strtmpnxthopdev As String) As Integer
        Dim devnum = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim strpcip, strpcmask As String
        cmd = New OleDb.OleDbCommand("select int_name,ip,mask from " + riptbl + " where ref=" + devnum.ToString + " and ip<>'UA'", con)
        dr = cmd.ExecuteReader
        ' An uninitialized Integer starts at 0, so a device with no assigned interfaces returns 0.
        Dim tmpcntr As Integer
        While dr.Read
            Dim strpcint As String = dr(0)
            strpcip = dr(1)
            strpcmask = dr(2)

            ' The test is case-insensitive. Loopback addresses are kept unchanged, while other
            ' addresses are reduced with subnetanding and their mask.
            If InStr(UCase(strpcint), "LOOPBACK") > 0 Then
                strpcip = strpcip
            Else
                strpcip = subnetanding(strpcip, strpcmask)
            End If
            ' A network that checknegipexistalready reports as present is skipped entirely: it is
            ' neither counted nor recorded.
            Dim isipstrall As Boolean = checknegipexistalready(strpcip)
            If isipstrall = False Then

                generatempls_label()
                generatempls_label()

                Dim tmprepchk As Boolean
                ' A pair is counted only the first time it appears in deviceinfoarr. For example,
                ' the same network reached twice through the same neighbour IP adds 1, not 2. The
                ' pair is appended either way.
                tmprepchk = checkipaddfinalrepeat(deviceinfoarr, strpcip, strdevip1)
                If Not tmprepchk Then
                    tmpcntr += 1
                End If

                deviceinfoarr(UBound(deviceinfoarr)) = strpcip + "#" + strdevip1
                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
            End If
        End While
        dr.Close()

        fetchotheripsofthe_nexthopdev1_1_forcefsummary = tmpcntr
    End Function

    ''' <summary>
    ''' Counts the MPLS-enabled, assigned interfaces of neighbour strnegdevname and appends their
    ''' networks to stripaddarr.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet1_forcefsummary(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As Integer
        Dim negintname As String = ""
        Dim negmask As String
        Dim nxthopdevname As String
        Dim cntr As Integer = 0
        Dim devnum = functoret_devnumfrom_routdevtable(strnegdevname)
        Dim strtmp As String = ""

        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        ' Every column is selected, so the positions below depend on riptbl's column order: 2 is
        ' the interface, 3 the IP, 4 the mask and 5 the next hop. Rows whose ip equals the
        ' neighbour's IP seen from this device are excluded.
        cmd = New OleDb.OleDbCommand("select * from " + riptbl + " where ref=" + devnum.ToString + " and ip<>?", con)
        cmd.Parameters.AddWithValue("@ip", If(strnegip, ""))
        dr = cmd.ExecuteReader
        While dr.Read
            Dim negmplsenabled = checkmplsenabled(dr(2), devnum, strnegdevname)
            ' The jump to jumphere skips the rest of the row and acts as a continue for interfaces
            ' without MPLS.
            If Not negmplsenabled Then
                GoTo jumphere
            End If

            negintname = dr(2)
            strtmp = dr(3)
            negmask = dr(4)
            nxthopdevname = dr(5)
            ' Rows with ip 'UA' are skipped without being counted.
            If strtmp <> "UA" Then
                generatempls_label()
                generatempls_label()
                If InStr(UCase(negintname), "LOOPBACK") > 0 Then
                    strtmp = strtmp
                Else
                    strtmp = subnetanding(strtmp, negmask)
                End If
                ' Unlike the two-hop path, there is no duplicate check here, so each qualifying
                ' row adds 1.
                stripaddarr(UBound(stripaddarr)) = strtmp
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)

                cntr += 1
            End If
jumphere:
        End While
        dr.Close()
        fetch_negipnetworkaddrdet1_forcefsummary = cntr
    End Function

    ''' <summary>
    ''' Returns ipconfig /all text for "PC" and "Wireless PC" only. For any other platform the
    ''' return value is never assigned and the function returns Nothing.
    ''' </summary>
    Public Function proctodisp_ipconfigall() As String
        Dim devcat = fetchdevplatform(deviceused)
        Dim pcName As String = ""
        Dim pcDes As String = ""
        If devcat = "PC" Then
            pcName = "Ethernet adapter Local Area Connection:"
            pcDes = "Wired Network Adapter"
        ElseIf devcat = "Wireless PC" Then
            pcName = "Wireless LAN adapter Wireless Network Connection:"
            pcDes = "Wireless Network Adapter"
        End If
        Dim dhcpEnStatus As String
        Dim finalstr As String
        Dim dhcpservadd As String = "UA"
        If devcat = "PC" Or devcat = "Wireless PC" Then
            Dim cmd As OleDb.OleDbCommand
            Dim dr As OleDb.OleDbDataReader
            ' Only the first matching row is used. Column positions: 1 host, 2 IP, 3 mask, 4
            ' gateway, 5 and 6 DNS servers, 7 the DHCP flag, 9 the physical address.
            cmd = New OleDb.OleDbCommand("select * from pcipv4prop where hostname=?", con)
            cmd.Parameters.AddWithValue("@hostname", If(deviceused, ""))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Dim hostName As String = dr(1)
                Dim phyadd As String = dr(9)
                Dim dhcpEnBool As Boolean = dr(7)
                Dim ipadd As String = dr(2)
                Dim strmask As String = dr(3)
                Dim defgateway As String = dr(4)
                Dim dnsser1 As String = dr(5)
                Dim dnsser2 As String = dr(6)
                If dhcpEnBool = True Then
                    dhcpEnStatus = "Yes"
                    ' The DHCP server is looked up only when the flag is set; otherwise it stays
                    ' "UA".
                    dhcpservadd = functoretdhcpservadd(devcat)
                Else
                    dhcpEnStatus = "No"
                End If
                finalstr = pcName + vbCrLf + "Host Name .....................: " + hostName + vbCrLf + "Connection-specific DNS Suffix.: " + vbCrLf + "Description ...................: " + pcDes + vbCrLf + "Physical Address ..............: " + phyadd + vbCrLf + "DHCP Enabled ..................: " + dhcpEnStatus + vbCrLf + "IPv4 Address ..................: " + ipadd + vbCrLf + "Subnet Mask ...................: " + strmask + vbCrLf + "Default Gateway ...............: " + defgateway + vbCrLf + "DHCP Server ...................: " + dhcpservadd + vbCrLf + "DNS Server1 ...................: " + dnsser1 + vbCrLf + "DNS Server2 ...................: " + dnsser2
                dr.Close()
            Else
                dr.Close()
                ' With no pcipv4prop row, for instance after a release, the text is built from the
                ' interface table instead.
                finalstr = dispdefipv4prop(pcName, pcDes)
            End If
            proctodisp_ipconfigall = finalstr
        End If
    End Function

    ''' <summary>
    ''' Builds ipconfig text from the first assigned interface in riptbl. DHCP and DNS are always
    ''' shown as "No" and "-".
    ''' </summary>
    Private Function dispdefipv4prop(ByVal strtext As String, ByVal strdes As String) As String

        Dim strfstr As String
        Const dhcpenstatus As String = "No"
        Const dhcpservadd As String = "-"
        Const dnsser1 As String = "-"
        Const dnsser2 As String = "-"

        Dim devNum = fetchdeviceid()
        Dim gatewayadd As String = functoretdefgateadd()
        ' The gateway values "Unassigned", empty and "UA" are all shown as "-".
        If gatewayadd = "Unassigned" Or gatewayadd = "" Or gatewayadd = "UA" Then
            gatewayadd = "-"
        End If
        Dim cmd1 As OleDb.OleDbCommand
        Dim dr1 As OleDb.OleDbDataReader
        cmd1 = New OleDb.OleDbCommand("select ip,mask,mac_addr from " + riptbl + " where ref=" + devNum.ToString + " and ip<>'UA'", con)
        dr1 = cmd1.ExecuteReader
        ' Only the first interface whose ip is not 'UA' is shown. If none exists, every value is a
        ' dash.
        If dr1.HasRows Then
            dr1.Read()
            strfstr = strtext & vbCrLf & "Host Name .....................: " & deviceused & vbCrLf & "Connection-specific DNS Suffix.: " & vbCrLf & "Description ...................: " & strdes & vbCrLf & "Physical Address ..............: " & dr1(2) & vbCrLf & "DHCP Enabled ..................: " & dhcpenstatus & vbCrLf & "IPv4 Address ..................: " & dr1(0) & vbCrLf & "Subnet Mask ...................: " & dr1(1) & vbCrLf & "Default Gateway ...............: " & gatewayadd & vbCrLf & "DHCP Server ...................: " & dhcpservadd & vbCrLf & "DNS Server1 ...................: " & dnsser1 & vbCrLf & "DNS Server2 ...................: " & dnsser2
        Else
            strfstr = strtext + vbCrLf + "Host Name .....................: " + deviceused + vbCrLf + "Connection-specific DNS Suffix.: " + vbCrLf + "Description ...................: " + strdes + vbCrLf + "Physical Address ..............: " + "-" + vbCrLf + "DHCP Enabled ..................: " + "No" + vbCrLf + "IPv4 Address ..................: " + "-" + vbCrLf + "Subnet Mask ...................: " + "-" + vbCrLf + "Default Gateway ...............: " + "-" + vbCrLf + "DHCP Server ...................: " + "-" + vbCrLf + "DNS Server1 ...................: " + "-" + vbCrLf + "DNS Server2 ...................: " + "-"
        End If
        dr1.Close()
        dispdefipv4prop = strfstr
        Exit Function
    End Function

    ''' <summary>
    ''' For "PC" this returns the first servipadd in dhcpserver_tbl. For "Wireless PC" it returns
    ''' the localip_add of the first next-hop device. Each returns "-" when no row is found, and any
    ''' other platform returns Nothing.
    ''' </summary>
    Private Function functoretdhcpservadd(ByVal devcat As String) As String
        Dim dr As OleDb.OleDbDataReader
        If devcat = "PC" Then
            Dim cmd As OleDb.OleDbCommand
            cmd = New OleDb.OleDbCommand("select servipadd from dhcpserver_tbl", con)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                functoretdhcpservadd = dr(0)
            Else
                functoretdhcpservadd = "-"
            End If
            dr.Close()
        ElseIf devcat = "Wireless PC" Then
            Dim devnum = fetchdeviceid()
            Dim nxthopdevname As String = ""
            Dim dr1 As OleDb.OleDbDataReader
            Dim cmd2 As OleDb.OleDbCommand
            ' Only the first next-hop row is used. With none, the name stays "" and the lookup
            ' below normally returns "-".
            cmd2 = New OleDb.OleDbCommand("select next_hop_devname from " + riptbl + " where ref=" + devnum.ToString + " and next_hop_devname<>'UA'", con)
            dr1 = cmd2.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                nxthopdevname = dr1(0)
            End If
            dr1.Close()

            Dim cmd3 As OleDb.OleDbCommand
            cmd3 = New OleDb.OleDbCommand("select localip_add from accpoint_setup_autoconfdhcp where hostname=?", con)
            cmd3.Parameters.AddWithValue("@hostname", If(nxthopdevname, ""))
            dr1 = cmd3.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                functoretdhcpservadd = dr1(0)
            Else
                functoretdhcpservadd = "-"
            End If
            dr1.Close()
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Looks up deviceused in rdevtble and returns column 0 of the first match. With no match the
    ''' Integer default 0 is returned.
    ''' </summary>
    Public Function fetchdeviceid() As Integer
        Dim cmd = New OleDb.OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr As OleDb.OleDbDataReader
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            fetchdeviceid = dr(0)
        End If
        dr.Close()
    End Function

    ''' <summary>
    ''' In the variables table, each device is a column. This returns the value of the current
    ''' device's column in the default_gateway row, matched by case-insensitive name.
    ''' </summary>
    Private Function functoretdefgateadd() As String
        Dim strtmpstr As String = ""
        Dim dr As OleDb.OleDbDataReader
        Dim dt As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        da = New OleDb.OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'default_gateway' ", con)
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            For Each drow As DataRow In dt.Rows
                For Each col As DataColumn In dt.Columns
                    If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strtmpstr = drow(col)
                        ' Both jumps go to jump1, so only the first default_gateway row is ever
                        ' examined, whether or not a column matched.
                        GoTo jump1
                    End If
                Next
                GoTo jump1
            Next
        End If
jump1:
        dt.Rows.Clear()
        ' The markers "UA", "", "Unassigned" and "NA" fall back to defgateway in pcipv4prop. The
        ' value stays unchanged when no row is found.
        If strtmpstr = "UA" Or strtmpstr = "" Or strtmpstr = "Unassigned" Or strtmpstr = "NA" Then
            Dim cmd As OleDb.OleDbCommand
            cmd = New OleDb.OleDbCommand("select defgateway from pcipv4prop where hostname=?", con)
            cmd.Parameters.AddWithValue("@hostname", If(deviceused, ""))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                strtmpstr = dr(0)
            End If
            dr.Close()
        End If
        functoretdefgateadd = strtmpstr
    End Function

    Public Function proctodisp_ipconfigrelease() As String
        Dim interfacename As String = ""
        Dim devcat = fetchdevplatform(deviceused)
        update_pcipv4table()
        If devcat = "Wireless PC" Then
            interfacename = "Wireless adapter Wireless Network Connection:"
        ElseIf devcat = "PC" Then
            interfacename = "Ethernet adapter Local Area Connection:"
        End If
        ' interfacename stays empty for platforms other than "PC" and "Wireless PC".
        proctodisp_ipconfigrelease = "No operation can be performed on Local Area Connection while it has its media disconnected." + vbCrLf + vbCrLf + interfacename + vbCrLf + Space(8) + "Connection-specific DNS Suffix  . :" + vbCrLf + Space(8) + "IP Address. . . . . . . . . . . . : 0.0.0.0" + vbCrLf + Space(8) + "Subnet Mask . . . . . . . . . . . : 0.0.0.0" + vbCrLf + Space(8) + "Default Gateway . . . . . . . . . :"
    End Function

    ''' <summary>
    ''' Releases the PC's interface: Wireless0 for "Wireless PC", Ethernet0 for "PC". Its ip and
    ''' mask are set to 'UA' and the matching pcipv4prop row is deleted. Afterwards ipconfig /all
    ''' falls back to dispdefipv4prop, which skips 'UA' rows. Other platforms are left unchanged.
    ''' </summary>
    Private Sub update_pcipv4table()
        Dim devcat = fetchdevplatform(deviceused)
        Dim devInterface As String
        Dim tmncntr As Integer
        Dim devnum = fetchdeviceid()
        If devcat = "Wireless PC" Then
            devInterface = "Wireless0"
            Dim cmd = New OleDb.OleDbCommand("update " + riptbl + " set ip='UA' , mask='UA' where ref=" + devnum.ToString + " and int_name='" + devInterface + "'", con)
            tmncntr = cmd.ExecuteNonQuery
            Dim cmd1 = New OleDb.OleDbCommand("delete * from pcipv4prop where hostname=? and interfacetype='" + devInterface + "'", con)
            cmd1.Parameters.AddWithValue("@hostname", If(deviceused, ""))
            tmncntr = cmd1.ExecuteNonQuery
        ElseIf devcat = "PC" Then
            devInterface = "Ethernet0"
            Dim cmd = New OleDb.OleDbCommand("update " + riptbl + " set ip='UA' , mask='UA' where ref=" + devnum.ToString + " and int_name='" + devInterface + "'", con)
            tmncntr = cmd.ExecuteNonQuery
            Dim cmd1 = New OleDb.OleDbCommand("delete * from pcipv4prop where hostname=? and interfacetype='" + devInterface + "'", con)
            cmd1.Parameters.AddWithValue("@hostname", If(deviceused, ""))
            tmncntr = cmd1.ExecuteNonQuery
        End If
    End Sub

    ''' <summary>
    ''' Only reads pcipv4prop and writes nothing. With no row, as after a release, the result is an
    ''' empty string.
    ''' </summary>
    Public Function proctodisp_ipconfigrenew() As String
        Dim interfacename As String = ""
        Dim devcat = fetchdevplatform(deviceused)
        If devcat = "Wireless PC" Then
            interfacename = "Wireless adapter Wireless Network Connection:"
        ElseIf devcat = "PC" Then
            interfacename = "Ethernet adapter Local Area Connection:"
        End If
        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim ipadd, subnetmask, defgate As String
        Dim tmpstr As String = ""
        cmd = New OleDb.OleDbCommand("select * from pcipv4prop where hostname=?", con)
        cmd.Parameters.AddWithValue("@hostname", If(deviceused, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            ipadd = dr(2)
            subnetmask = dr(3)
            defgate = dr(4)
            tmpstr = "Windows IP Configuration" + vbCrLf + interfacename + vbCrLf + Space(8) + "IP Address. . . . . . . . . . . . : " + ipadd + vbCrLf + Space(8) + "Subnet Mask . . . . . . . . . . . : " + subnetmask + vbCrLf + Space(8) + "Default Gateway . . . . . . . . . : " + defgate
        End If
        dr.Close()
        proctodisp_ipconfigrenew = tmpstr
    End Function

    ''' <summary>
    ''' Builds arp output. The header shows the current device's first interface address, and each
    ''' other listed device adds a line with its first interface IP and MAC.
    ''' </summary>
    Public Function proctodisp_pcarpdet() As String
        Dim strfinaltext As String = ""
        Dim dr, dr1 As OleDb.OleDbDataReader
        Dim cmd, cmd1 As OleDb.OleDbCommand
        cmd = New OleDb.OleDbCommand("SELECT [" + riptbl + "].[ip],[" + riptbl + "].[mask],[" + riptbl + "].[mac_addr] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr = cmd.ExecuteReader
        Dim strpc1add As String
        If dr.HasRows Then
            dr.Read()
            strpc1add = dr(0)
            If strpc1add <> "UA" Then
                ' The header appears only when the first interface row is assigned.
                strfinaltext = vbCrLf + "Interface: " + strpc1add + " --- 0xb" + vbCrLf + "Internet Address  Physical Address  Type"
            End If
        End If
        dr.Close()
        ' Column 1 of device holds the platform and column 2 the device name.
        cmd = New OleDb.OleDbCommand("select * from device", con)
        dr = cmd.ExecuteReader
        Dim tblname, tmpstr, tmpstr1, tmpstr2 As String
        While dr.Read
            tblname = dr(1)
            tmpstr = dr(2)
            ' The current device and the platforms AccessPoint, 2970G-24T and 2950 are left out.
            If tmpstr <> deviceused AndAlso (tblname <> "AccessPoint" And tblname <> "2970G-24T" And tblname <> "2950") Then
                cmd1 = New OleDb.OleDbCommand("SELECT [" + riptbl + "].[ip],[" + riptbl + "].[mask],[" + riptbl + "].[mac_addr] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                cmd1.Parameters.AddWithValue("@devname", If(tmpstr, ""))
                dr1 = cmd1.ExecuteReader
                If dr1.HasRows Then
                    dr1.Read()
                    tmpstr1 = dr1(0)
                    tmpstr2 = dr1(2)
                    If tmpstr1 <> "UA" Then
                        strfinaltext = strfinaltext + vbCrLf + tmpstr1 + Space(18 - Len(tmpstr1)) + tmpstr2 + Space(4) + "dynamic"
                    End If
                End If
                dr1.Close()
            End If
        End While
        dr.Close()
        proctodisp_pcarpdet = strfinaltext
    End Function

End Module
