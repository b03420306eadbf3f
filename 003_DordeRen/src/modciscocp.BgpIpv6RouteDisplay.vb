' Builds text that imitates router show-command output (a BGP table, per-interface IP details, an
' IPv6 route table and an IPv6 OSPF summary) from an OLE DB database, and leaves the result in the
' module string buffer1. Each display routine reads the selected device name from deviceused and
' queries over the shared connection con. It appends fixed header text and one block per matching
' row to a local string, then assigns that string to buffer1 at the end, so the last routine to
' run decides what buffer1 holds. Helper queries open their own readers while the caller's reader
' is still open. The interface routine sets the module field interface_type before calling the
' access-list helpers, which read that field instead of taking a parameter.
Imports System.Data.OleDb

Partial Module modciscocp


    ''' <summary>
    ''' Builds a BGP table: it takes the router ID from the device's BGP rows, then lists one line
    ''' per active BGP prefix whose next hop matches a neighbour that is not shut down.
    ''' </summary>
    Private Sub disp_bgpipinfo()

        Dim devnum As Integer
        Dim rid As String = ""
        Dim k As Long
        Dim weight As Long
        Dim locpref As Long
        Dim b As Boolean
        Dim bufferbgp As String = ""
        devnum = findbgpnegdevid(deviceused)
        Dim cm As New OleDbCommand("select max(ip_add) from " & bgpiptbl & " where ref=" & devnum & " and nw_protocol='b' and ip_add<>'UA'", con)
        Dim dr As OleDbDataReader
        dr = cm.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ' An aggregate query returns one row even when nothing matches, with a NULL value that
            ' is shown as "UA".
            rid = IIf(IsDBNull(dr(0)) = True, "UA", dr(0))
        End If
        dr.Close()
        bufferbgp = "BGP table version is 5, local router ID is " & rid & vbNewLine & _
                        "Status codes: s suppressed, d damped, h history, * valid, > best, i - internal" & _
                        vbNewLine & "Origin codes: i - IGP, e - EGP, ? - incomplete"
        bufferbgp = bufferbgp & vbNewLine & "Network           Next Hop          Metric  LocPrf      Weight  Path"
        Dim prefix As String
        ' Only rows with protocol 'b' and int_status set to yes become table lines.
        cm = New OleDbCommand("select ip_add,mask_add,local_pref from " & bgpdevtbl & " inner join " & bgpiptbl & " on " & bgpdevtbl & ".dev_no=" & bgpiptbl & ".ref where " & bgpdevtbl & ".dev_name=? and " & bgpiptbl & ".nw_protocol='b' and " & bgpiptbl & ".int_status=yes", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dr = cm.ExecuteReader
        While dr.Read()
            prefix = subnetanding(dr(0), dr(1))
            locpref = dr(2)
            ' cm is reassigned while dr is still open; dr stays bound to the earlier command
            ' object.
            cm = New OleDbCommand("select next_hopip from " & bgpiptbl & " where ip_add=? and ref=" & devnum, con)
            cm.Parameters.AddWithValue("@ip_add", Convert.ToString(dr(0)))
            Dim dr1 As OleDbDataReader
            dr1 = cm.ExecuteReader()
            If dr1.HasRows = True Then
                dr1.Read()
                Dim nexthopip As String
                nexthopip = dr1(0)
                Dim attri As String
                ' The result has the form "asnum#weight#shutdown", or is empty when no neighbour
                ' row matches the next hop.
                attri = functoret_bgpattribute(devnum, nexthopip)
                If attri <> "" Then
                    Dim arr() As String
                    arr = Split(attri, "#")
                    ' k, weight and b are declared outside the loop, so an attribute string
                    ' without "#" leaves the previous row's values in place.
                    If UBound(arr) > 0 Then
                        k = arr(0)
                        weight = arr(1)
                        b = arr(2)
                    End If
                    ' The shutdown field is converted from its text form, and a row is written
                    ' only when it reads False.
                    If b = False Then
                        ' Each column is padded with Space to a fixed width (18, 18, 12, 8). The
                        ' metric is always "0", and the path column shows the neighbour AS number
                        ' k. A value longer than its width makes Space receive a negative count,
                        ' which raises an ArgumentException.
                        bufferbgp = bufferbgp & vbNewLine & prefix & Space(18 - Len(prefix)) & nexthopip & Space(18 - Len(nexthopip)) & "0       " & locpref & Space(12 - Len(CStr(locpref))) & weight & Space(8 - Len(CStr(weight))) & k
                    End If
                End If
            End If
            dr1.Close()
        End While

        dr.Close()
        buffer1 = bufferbgp & vbNewLine

    End Sub
    ''' <summary>
    ''' Looks up the first neighbour row for this device reference and IP, and returns its AS
    ''' number, weight and shutdown flag joined by "#". It returns an empty string when no row
    ''' matches. No return type is declared, so the result is an Object.
    ''' </summary>
    Private Function functoret_bgpattribute(ByVal devnum As Integer, ByVal ipadd As String)
        Dim attri As String = ""
        Dim cm As New OleDbCommand("select neg_asnum,weight,shutdown from bgp_negtbl where ref=" & devnum & " and neg_ip=?", con)
        cm.Parameters.AddWithValue("@neg_ip", If(ipadd, ""))
        Dim dr As OleDbDataReader
        dr = cm.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            attri = dr(0) & "#" & dr(1) & "#" & dr(2)
        End If
        dr.Close()
        functoret_bgpattribute = attri
        ' When called from disp_bgpipinfo, this buffer1 value is replaced by that routine's final
        ' assignment.
        buffer1 = attri & vbNewLine

    End Function
    Public Function subnetanding(ByVal ip As String, ByVal maskip As String) As String
        Dim subnet As String
        Dim ipoctet(), maskoctet() As String
        ipoctet = Split(ip, ".")
        maskoctet = Split(maskip, ".")
        ' The string octets are converted to numbers for And. The first octet is handled on its
        ' own so the result has no leading dot.
        subnet = ipoctet(0) And maskoctet(0)
        Dim i As Integer
        For i = 1 To 3
            subnet = subnet & "." & (ipoctet(i) And maskoctet(i))
        Next
        subnetanding = subnet
    End Function
    ''' <summary>
    ''' Writes an interface detail block for each interface of deviceused. The fields are read by
    ''' position from a SELECT * join, so the column order of int_device and int_det decides what
    ''' dr(3) to dr(11) mean.
    ''' </summary>
    Private Sub disp_routeripinterfacedet()
        Dim ipadd, macmask, ipvadd As String
        Dim acc_norec As Integer
        Dim acc_norecout As Integer
        Dim bufferripdet As String = ""
        acc_norec = 0
        acc_norecout = 0
        Dim cm As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr As OleDbDataReader
        dr = cm.ExecuteReader()
        Dim int1 As String
        While dr.Read()

            ' interface_type must be set here, before fetchin_acclistnum and fetchout_acclistnum
            ' run, because both use it as the interface filter.
            interface_type = dr(3)
            int1 = interface_type
            int1 = functocheck_waninterfaces(int1)
            ipadd = dr(4)
            macmask = dr(5)
            ipvadd = dr(11)

            acc_norec = fetchin_acclistnum()
            acc_norecout = fetchout_acclistnum()

            ' An Ethernet address stored as "UA" or "Not Set" is looked up through the DHCP
            ' helper, and a "UA" answer is shown as "Not Set". The mask gets the same treatment
            ' below.
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                If ipadd = "UA" Or ipadd = "Not Set" Then
                    ipadd = fnd_dhcp_add(interface_type, deviceused)
                    If ipadd = "UA" Then
                        ipadd = "Not Set"
                    End If
                End If
            End If
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                If macmask = "UA" Or macmask = "Not Set" Then
                    macmask = fnd_dhcp_maskadd(interface_type, deviceused)
                    If macmask = "UA" Then
                        macmask = "Not Set"
                    End If
                End If
            End If
            ' Only the interface name, status, line protocol, address, mask and access-list
            ' numbers vary; every other line is fixed text.
            bufferripdet = bufferripdet & vbNewLine & int1 & " is " & dr(6) & " , line protocol is " & dr(7) & vbNewLine & _
                               "Internet address is " & ipadd & " , mask address is " & macmask & _
                               vbNewLine & "Broadcast address is 255.255.255.255" & vbNewLine & "Address determined by setup command " & _
                               vbNewLine & "MTU is 1500 bytes" & vbNewLine & "Helper address is not set " & vbNewLine & "Directed broadcast forwarding is enabled " & _
                               vbNewLine & "Multicast groups joined: 224.0.0.1 224.0.0.2" & vbNewLine & "Outgoing access list is " & acc_norecout & vbNewLine & "Inbound access list is " & acc_norec & _
                               vbNewLine & "Proxy(ARP Is enabled)" & vbNewLine & "Security level is default" & vbNewLine & "Split(horizon Is enabled)" & vbNewLine & "ICMP redirects are always sent " & "ICMP unreachables are always sent " & _
                               vbNewLine & "ICMP mask replies are never sent " & vbNewLine & "IP fast switching is enabled " & vbNewLine & "IP fast switching on the same interface is disabled " & vbNewLine & "IP SSE switching is disabled " & _
                               vbNewLine & "Router(Discovery Is disabled)" & vbNewLine & "IP(accounting Is disabled)" & vbNewLine & "TCP/IP header compression is disabled " & _
                               vbNewLine & "Probe proxy name replies are disabled" & vbNewLine & "Gateway(Discovery Is disabled)" & vbNewLine

        End While
        dr.Close()
        buffer1 = bufferripdet & vbNewLine

    End Sub
    ''' <summary>
    ''' Returns the inbound access-list number from position 29 of the joined device/interface row,
    ''' or 0 when no row matches deviceused and interface_type.
    ''' </summary>
    Private Function fetchin_acclistnum() As Integer
        Dim cm As New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        cm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        Dim dr As OleDbDataReader
        Dim acc_nill As Integer = 0
        dr = cm.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            acc_nill = dr(29)
        End If
        dr.Close()
        fetchin_acclistnum = acc_nill
    End Function
    ''' <summary>
    ''' Same query as fetchin_acclistnum, but it reads position 30 for the outbound list.
    ''' </summary>
    Private Function fetchout_acclistnum() As Integer
        Dim cm As New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        cm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        Dim dr As OleDbDataReader
        Dim acc_nill As Integer = 0
        dr = cm.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            acc_nill = dr(30)
        End If
        dr.Close()
        fetchout_acclistnum = acc_nill
    End Function
    ''' <summary>
    ''' Builds the IPv6 route table; the result is passed back through buffer1, not a return value.
    ''' deffpos, the first column of the device row, is the ref key for IPV_Info and stays 0 when
    ''' the device is not found.
    ''' </summary>
    Private Function disp_ipv6route_info()
        Dim deffpos As Integer
        Dim cm As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr As OleDbDataReader
        dr = cm.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            deffpos = dr(0)
        End If
        dr.Close()
        Dim ipvadd, intname, ipadd, subnetmask, intid As String

        Dim ipmode As String
        ipmode = fndipv6routingmode(deviceused)
        Dim bufferipv6Route As String = "Codes: C - Connected, L - Local, S - Static, R - RIP, B - BGP" & vbNewLine & Space(7) & "U - Per-user Static route" & vbNewLine & _
        Space(7) & "I1 - ISIS L1, I2 - ISIS L2, IA - ISIS interarea" & vbNewLine & _
        Space(7) & "O - OSPF intra, OI - OSPF inter, OE1 - OSPF ext 1, OE2 - OSPF ext 2"
        bufferipv6Route = bufferipv6Route & vbNewLine
        ' Connected and local routes are listed only when the device's unicast_routing value is
        ' exactly "enable".
        If ipmode = "enable" Then
            Dim prefix As String = ""
            Dim segno As Integer
            Dim j As Integer
            cm = New OleDbCommand("select int_name,ip_fulladd,ip_entadd,subnet_mask,interface_id from IPV_Info where ref=" & deffpos & " and  ip_fulladd<>'UA'", con)
            dr = cm.ExecuteReader()
            While dr.Read()
                intname = dr(0)
                intname = functocheck_waninterfaces(intname)
                ipvadd = dr(1)
                ipadd = dr(2) 'network type
                subnetmask = dr(3)
                intid = dr(4)
                ' When interface_id is set, the stored network part ip_entadd forms the connected
                ' prefix. Otherwise the prefix is cut from the full address.
                If intid <> "UA" Then
                    bufferipv6Route = bufferipv6Route & vbNewLine & "C    " & ipadd & "::/" & subnetmask & " [0/0]" & vbNewLine & Space(6) & "via ::, " & intname & vbNewLine & "L    " & ipvadd & "/128 [0/0]" & vbNewLine & Space(6) & "via ::, " & intname

                Else
                    prefix = ""
                    ' The prefix length is turned into a count of 16-bit groups, e.g.
                    ' "2001:DB8:1:1::1" with 64 gives 4 groups and the route "2001:DB8:1:1::/64".
                    ' CInt rounds to even, so 56 (3.5) becomes 4.
                    segno = CInt(subnetmask / 16)
                    Dim stri() As String
                    stri = Split(ipvadd, ":")
                    ' The address must have at least segno colon-separated groups, or stri(j) is
                    ' out of range.
                    For j = 0 To segno - 1
                        prefix = prefix & stri(j) & ":"

                    Next
                    ' Drops the trailing colon that the loop leaves, which needs segno to be at
                    ' least 1.
                    prefix = Left(prefix, Len(prefix) - 1)
                    bufferipv6Route = bufferipv6Route & vbNewLine & "C    " & prefix & "::/" & subnetmask & " [0/0]" & vbNewLine & Space(6) & "via ::, " & intname & vbNewLine & "L    " & ipvadd & "/128 [0/0]" & vbNewLine & Space(6) & "via ::, " & intname

                End If
            End While
            dr.Close()
        End If
        ' The link-local and multicast entries are appended in every mode, even when routing is
        ' not enabled.
        bufferipv6Route = bufferipv6Route & vbNewLine & "L    FE80::/10 [0/0]" & vbNewLine & Space(6) & "via ::, NULL0" & vbNewLine & _
            "L    FF00::/8 [0/0]" & vbNewLine & Space(6) & "via ::, NULL0" & vbNewLine
        buffer1 = bufferipv6Route

    End Function
    ''' <summary>
    ''' Reads the unicast_routing row, where each device has its own column. It returns that
    ''' column's value for a case-insensitive name match, or "" when there is no row or no matching
    ''' column.
    ''' </summary>
    Private Function fndipv6routingmode(ByVal dev_name As String) As String
        Dim dt As DataTable = New DataTable()
        Dim val_stt As String = ""
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'unicast_routing' ", con)
        da.Fill(dt)
        Dim dr As DataRow
        For Each dr In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, dev_name, vbTextCompare) = 0 Then
                    val_stt = dr(dc)
                    Exit For
                End If
            Next
            ' Only the first unicast_routing row is examined.
            Exit For
        Next
        fndipv6routingmode = val_stt
    End Function
    ''' <summary>
    ''' Builds the OSPFv3 summary for deviceused from IPV6_OSPF_Info rows keyed by the device row's
    ''' first column.
    ''' </summary>
    Private Sub disp_ipv6ospfinfo(ByVal sh_qu As String)
        Dim deffpos As Integer
        Dim cm As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr As OleDbDataReader
        dr = cm.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            deffpos = dr(0)
        End If
        dr.Close()
        Dim bufferIPv6ospf As String = ""
        Dim no_area As Integer
        Dim area_num As Integer
        cm = New OleDbCommand("select proc_id,router_id from IPV6_OSPF_Info where ref=" & deffpos, con)
        dr = cm.ExecuteReader()
        ' Each row replaces the buffer, so the header shows the process and router ID of the last
        ' row returned.
        While dr.Read()
            bufferIPv6ospf = "Routing Process " & Chr(34) & "ospfv3 " & dr(0) & Chr(34) & " with ID " & dr(1) & vbNewLine & " It is an autonomous system boundary router" & vbNewLine & "   -- output omitted for brevity --"
        End While
        dr.Close()
        ' COUNT always returns one row, so reading it without a check is enough; rows with a NULL
        ' area are not counted.
        cm = New OleDbCommand("select count(int_area_num) from IPV6_OSPF_Info where ref=" & deffpos, con)
        dr = cm.ExecuteReader()
        dr.Read()
        no_area = dr(0)
        dr.Close()
        If no_area <> 0 Then
            ' The "1 normal 0 stub 0 nssa" breakdown is fixed text, whatever the area count.
            bufferIPv6ospf = bufferIPv6ospf & vbNewLine & "Number of areas in this router is " & no_area & ". 1 normal 0 stub 0 nssa"
            cm = New OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & deffpos, con)
            dr = cm.ExecuteReader()
            ' Each row adds its own "Area is" line, so repeated area numbers are printed again.
            While dr.Read()
                area_num = dr(0)
                bufferIPv6ospf = bufferIPv6ospf & vbNewLine & "   Area is " & area_num & vbNewLine
            End While
            bufferIPv6ospf = bufferIPv6ospf & vbNewLine & " -- output omitted for brevity --" & vbNewLine
            dr.Close()
        End If
        buffer1 = bufferIPv6ospf
    End Sub

End Module
