' Produces router command-line style text for routing-protocol show commands, read from an OLE DB
' database of devices and interfaces for the device named in deviceused. The queries join a device
' table to an interface table on dev_no = ref, filter by dev_name and a protocol letter ('e', 'r',
' 'o' or 'b'), and pass interface names through functocheck_waninterfaces before printing them.
' The display subs replace the shared buffer1 string, while the functoret_ functions return their
' text so procto_showipprotocols can join it. Every query runs on the shared connection con, which
' must already be open.
Imports System.DirectoryServices
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Xml.XPath
Imports System.Random
Imports System.Net.Sockets

Partial Module modciscocp

    ''' <summary>
    ''' Builds route-table lines for unused subnets whose first octet equals first_octate, and ends
    ''' with a "first_octate.0.0.0 is subnetted, N subnets" line. N counts only distinct subnets. A
    ''' subnet already emitted under another index is written as a continuation line without the
    ''' address. strtmp is the route code placed before learned routes.
    ''' </summary>
    Private Function condfor_classAipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As Integer, ByVal strtmp As String) As String
        Dim tmp As String = ""
        Dim i As Integer
        Dim out_inter As String = ""
        Dim new_subnet As Boolean
        Dim count As Integer = 0

        Dim temp_subnet() As String
        Dim temp_octate As Integer

        ' The outer loop stops one short of UBound, so the last entry is never emitted here. The
        ' inner duplicate loop below does reach it.
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                out_inter = out_interface(i)
                out_inter = functocheck_waninterfaces(out_inter)
                ' The first octet text is converted to Integer by the assignment, so each subnet
                ' must start with a numeric octet.
                temp_subnet = Split(subnet(i), ".")
                temp_octate = temp_subnet(0)
                If first_octate = temp_octate Then
                    new_subnet = False
                    ' Looks for the same subnet at another index that is already marked "Y". Such
                    ' an entry may have been marked earlier in this call or by an earlier call,
                    ' since the caller's array is shared.
                    For k As Integer = 0 To UBound(subnet)
                        If subnet(k) = subnet(i) And k <> i And used_subnet(k) = "Y" Then
                            new_subnet = True
                            Exit For
                        End If
                    Next
                    If new_subnet = False Then
                        count = count + 1

                        ' A via_ip of "NA" marks a directly connected network (code C). Any other
                        ' value is printed as the next-hop address with the fixed metric [110/324]
                        ' and a fixed age.
                        If via_ip(i) = "NA" Then
                            tmp = tmp & vbCrLf & "C        " & subnet(i) & " is directly connected, " & out_inter
                        Else
                            tmp = tmp & vbCrLf & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & out_inter
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            tmp = tmp & vbCrLf & "C          is directly connected, " & out_inter
                        Else
                            tmp = tmp & vbCrLf & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & out_inter
                        End If
                    End If
                    ' Arrays are reference types, so this mark is visible to the caller even
                    ' though the array is passed ByVal. Later calls with another first octet
                    ' therefore skip this entry.
                    used_subnet(i) = "Y"
                End If
            End If
        Next

        ' The subnet count line is appended after the route lines, not before them.
        tmp = tmp & vbCrLf & "     " & first_octate & ".0.0.0 is subnetted, " & count & " subnets"
        Return tmp
    End Function

    ''' <summary>
    ''' Returns the default gateway configured for the current device, or an empty string when no
    ''' matching row or column exists.
    ''' </summary>
    Public Function finddefgateway() As String
        Dim da As OleDbDataAdapter
        Dim ds As New DataTable
        Dim result As String = ""
        ' Each configuration variable is one row, and each device has its own column named after
        ' it. The value is read from the column whose name matches deviceused.
        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)

        da.Fill(ds)

        For Each dr1 As DataRow In ds.Rows()
            For Each dc1 As DataColumn In ds.Columns()
                If dc1.ColumnName = deviceused Then
                    result = dr1(dc1)
                    Exit For
                End If
            Next
            ' Only the first matching row is read, even if the query returns several.
            Exit For
        Next
        Return result
    End Function

    ''' <summary>
    ''' Writes an EIGRP topology listing into buffer1. It adds one entry per EIGRP interface of the
    ''' current device that has a usable next-hop address.
    ''' </summary>
    Private Sub disp_routereigrptopology()
        Dim intip As String
        Dim intmask As String
        Dim tmp As String
        Dim tmpcell As String
        Dim cmd1 As OleDbCommand
        Dim cmd2 As OleDbCommand
        Dim reader1 As OleDbDataReader
        Dim reader2 As OleDbDataReader
        Dim fd As String = ""
        Dim no As Integer
        Dim code As String
        Dim nexthoped As String
        tmp = "IP-EIGRP Topology Process 77" & vbCrLf _
        & vbCrLf _
        & "Codes: P - Passive, A - Active, U - Update, Q - Query," & vbCrLf _
        & "r - Reply status" & vbCrLf

        ' The column order here (int_name, ip, mask, next_hop_devname, next_hop_intname,
        ' next_hopip) fixes the reader indexes used below. Index 5 is the next-hop IP, and index 4
        ' is the next-hop interface name.
        cmd1 = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[next_hopip] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader1 = cmd1.ExecuteReader

        Do While reader1.Read()
            intip = reader1(1)
            intmask = reader1(2)
            code = reader1(5)
            nexthoped = reader1(4)
            nexthoped = functocheck_waninterfaces(nexthoped)
            ' The interface address and mask are combined into the network address shown at the
            ' start of each entry.
            tmpcell = subnetanding(intip, intmask)
            ' "UA" and the empty string both mean there is no next-hop address, and such
            ' interfaces are left out of the listing.
            If code <> "UA" And code <> "" Then
                ' The successor count is the number of EIGRP rows on this device with the same
                ' interface IP. COUNT(next_hop_devname) counts only rows where that column is not
                ' null.
                cmd2 = New OleDbCommand("select count(next_hop_devname) from " & eiiptbl & " inner join " & eidevtble & " ON [" & eiiptbl & "].[ref]= [" & eidevtble & "].[dev_no] where [" & eidevtble & "].[dev_name]=? and [" & eiiptbl & "].[nw_protocol]='e' and [" & eiiptbl & "].[ip]=?", con)
                cmd2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                cmd2.Parameters.AddWithValue("@ip", intip)

                reader2 = cmd2.ExecuteReader
                reader2.Read()
                no = reader2(0)
                reader2.Close()
                tmp = tmp & vbCrLf & "P " & tmpcell & " " & fd & ", " & no & " successors, FD is - " & vbCrLf & "via " & code & ", " & nexthoped & vbCrLf
            End If
        Loop
        reader1.Close()

        ' Replaces any earlier text in buffer1 instead of appending to it.
        buffer1 = tmp
    End Sub
    ''' <summary>
    ''' Writes an EIGRP neighbor table into buffer1. For each active EIGRP interface of the current
    ''' device, it looks up the far-end device's interface that the row points to. A neighbor line
    ''' is printed only when that far-end interface is also active and has an address.
    ''' </summary>
    Private Sub disp_routereigrpnegdet()
        Dim tmp As String
        Dim cmd1 As OleDbCommand
        Dim cmd2 As OleDbCommand
        Dim reader1 As OleDbDataReader, reader2 As OleDbDataReader
        Dim nexthoped As String

        ' Space(36) moves the second header row right so "(secs)" sits under "Holdtime".
        tmp = "Address           Interface         Holdtime  Uptime    Q      Seq   SRTT   RTO   " & vbCrLf & _
            Space(36) & "(secs)    (h:m:s)   count  Num   (ms)   (ms)   "

        cmd1 = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader1 = cmd1.ExecuteReader

        Do While reader1.Read()

            Dim nhopdevnam As String = reader1(0)
            Dim nhopintname As String = reader1(1)

            nexthoped = nhopintname
            nexthoped = functocheck_waninterfaces(nexthoped)

            ' Runs once per local row. It queries the neighbor device and interface named in that
            ' row, not the current device.
            cmd2 = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[next_hop_intname] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[int_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes ", con)
            cmd2.Parameters.AddWithValue("@dev_name", nhopdevnam)
            cmd2.Parameters.AddWithValue("@int_name", nhopintname)
            reader2 = cmd2.ExecuteReader
            If reader2.HasRows Then
                reader2.Read()
                ' Space needs a non-negative count, so the address and interface name are each
                ' padded to a fixed 18-character column. Both must be at most 18 characters. Timer
                ' and counter columns are shown as dashes.
                If reader2(0) <> "UA" And reader2(0) <> "" Then
                    tmp = tmp & vbCrLf & reader2(0) & Space(18 - Len(reader2(0))) & nexthoped & Space(18 - Len(nexthoped)) & " -        " & " -        " & " -     " & " -    " & " -     " & " -    "
                End If

            End If
            reader2.Close()

        Loop
        reader1.Close()

        buffer1 = tmp & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the combined "show ip protocols" text in EIGRP, RIP, OSPF order. Each part is an
    ''' empty string when the device has no interfaces for that protocol, which leaves only the
    ''' separating line breaks.
    ''' </summary>
    Private Sub procto_showipprotocols()
        Dim tmp As String = ""
        Dim tmp1 As String = ""
        Dim tmp2 As String = ""
        Dim tmp3 As String = ""

        tmp1 = functoret_ipeigrpprotdet()
        tmp2 = functoret_ipripprotdet()
        tmp3 = functoret_ipospfprotdet()
        tmp = tmp1 & vbCrLf & tmp2 & vbCrLf & tmp3

        buffer1 = tmp

    End Sub

    ''' <summary>
    ''' Returns the OSPF block for the current device: fixed timer and filter lines, one line per
    ''' OSPF interface, and the network of each interface. Returns "" when the device has no OSPF
    ''' rows.
    ''' </summary>
    Private Function functoret_ipospfprotdet() As String
        Dim tmp As String = ""
        Dim netaddr(3) As String
        Dim calcsub As String
        Dim nwproto As String
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader, reader1 As OleDbDataReader

        Dim temp As String
        Dim infstr As String = ""

        cmd = New OleDbCommand("select nw_protocol from " & osiptbl & " inner join " & osdevtble & " ON [" & osdevtble & "].[dev_no]= [" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[nw_protocol]='o'", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = cmd.ExecuteReader

        ' The first query only tests whether any OSPF row exists for the device. Every later step
        ' depends on that test.
        If reader.HasRows Then
            reader.Read()
            nwproto = reader(0)
            tmp = "Routing Protocol is ospf" & vbCrLf & _
                "Sending updates every 30 seconds, next due in 2 seconds" & vbCrLf & _
                "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf & _
                "Outgoing update filter list for all interfaces is not set " & vbCrLf & _
                "Incoming update filter list for all interfaces is not set" & vbCrLf & _
                "Redistributing:ospf" & vbCrLf & _
                "Default version control: send version 2, receive version 2 " & vbCrLf & _
                "Interface           Send  Recv  Key-chain  "

            cmd = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            reader1 = cmd.ExecuteReader
            Do While reader1.Read()
                temp = reader1(0)
                temp = functocheck_waninterfaces(temp)
                ' Interface names are padded to a 20-character column, so names longer than 20
                ' characters cannot be padded by Space.
                infstr = infstr & vbCrLf & temp & Space(20 - Len(temp)) & " 2     2    trees "
            Loop
            reader1.Close()

            tmp = tmp & vbCrLf & infstr & vbCrLf & "Routing for Networks:" & vbCrLf

            ' Each network is found by ANDing the IP and mask octet by octet.
            cmd = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            reader1 = cmd.ExecuteReader
            Do While reader1.Read()
                Dim netadd As String = reader1(0)
                Dim subnetm As String = reader1(1)
                Dim arr1() As String = Split(netadd, ".")
                Dim arr2() As String = Split(subnetm, ".")
                ' Only addresses with exactly four dot-separated parts are used, so entries such
                ' as "UA" are skipped. The mask is expected to have four parts as well.
                If UBound(arr1) = 3 Then
                    For t As Integer = 0 To UBound(arr1)
                        netaddr(t) = arr1(t) And arr2(t)
                    Next
                    calcsub = netaddr(0) & "." & netaddr(1) & "." & netaddr(2) & "." & netaddr(3)
                    tmp = tmp & calcsub & vbCrLf
                End If
            Loop
            reader1.Close()

        End If
        reader.Close()
        Return tmp
    End Function

    ''' <summary>
    ''' Returns the RIP block for the current device, built the same way as the OSPF block but from
    ''' the RIP tables and with 'r' rows. Returns "" when the device has no RIP rows.
    ''' </summary>
    Private Function functoret_ipripprotdet() As String
        Dim tmp As String = ""
        Dim netaddr(3) As String
        Dim calcsub As String
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader, reader1 As OleDbDataReader

        Dim temp As String = ""
        Dim nwproto As String
        Dim infstr As String = ""
        Dim strr As String = ""

        cmd = New OleDbCommand("select nw_protocol from " & riptbl & " inner join " & rdevtble & " ON [" & rdevtble & "].[dev_no]= [" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[nw_protocol]='r'", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = cmd.ExecuteReader

        If reader.HasRows Then
            reader.Read()
            nwproto = reader(0)
            ' The protocol name comes from the shared versno: 2 gives "rip v2" and 0 gives "rip".
            ' Any other value leaves the name blank in both the title line and the Redistributing
            ' line.
            If nwproto = "r" And versno = 2 Then
                strr = "rip v2"
            ElseIf nwproto = "r" And versno = 0 Then
                strr = "rip"
            End If
            tmp = "Routing Protocol is " & strr & vbCrLf & _
                "Sending updates every 30 seconds, next due in 2 seconds" & vbCrLf & _
                "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf & _
                "Outgoing update filter list for all interfaces is not set " & vbCrLf & _
                "Incoming update filter list for all interfaces is not set " & vbCrLf & _
                "Redistributing:" & strr & vbCrLf & _
                "Default version control: send version 2, receive version 2 " & vbCrLf & _
                "Interface  Send  Recv  Key-chain  "

            cmd = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            reader1 = cmd.ExecuteReader
            Do While reader1.Read()
                temp = reader1(0)
                temp = functocheck_waninterfaces(temp)
                infstr = infstr & vbCrLf & temp & Space(20 - Len(temp)) & " 2     2    trees "
            Loop
            reader1.Close()

            tmp = tmp & vbCrLf & infstr & vbCrLf & "Routing for Networks:" & vbCrLf

            cmd = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            reader1 = cmd.ExecuteReader
            Do While reader1.Read()
                Dim netadd As String = reader1(0)
                Dim subnetm As String = reader1(1)
                Dim arr1() As String = Split(netadd, ".")
                Dim arr2() As String = Split(subnetm, ".")
                If UBound(arr1) = 3 Then
                    For t As Integer = 0 To UBound(arr1)
                        netaddr(t) = arr1(t) And arr2(t)
                    Next
                    calcsub = netaddr(0) & "." & netaddr(1) & "." & netaddr(2) & "." & netaddr(3)
                    tmp = tmp & calcsub & vbCrLf
                End If
            Loop
            reader1.Close()

        End If
        reader.Close()
        Return tmp
    End Function

    ''' <summary>
    ''' Returns the EIGRP block for the current device from the EIGRP tables and 'e' rows. It has
    ''' the same layout as the RIP and OSPF blocks, and is "" when the device has no EIGRP rows.
    ''' </summary>
    Private Function functoret_ipeigrpprotdet() As String
        Dim tmp As String = ""
        Dim netaddr(3) As String
        Dim calcsub As String
        Dim nwproto As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader, reader1 As OleDbDataReader

        Dim temp As String
        Dim infstr As String = ""
        Dim netadd As String = ""
        Dim subnetm As String = ""

        cmd = New OleDbCommand("select nw_protocol from " & eiiptbl & " inner join " & eidevtble & " ON [" & eidevtble & "].[dev_no]= [" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name]= ? and [" & eiiptbl & "].[nw_protocol]='e'", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = cmd.ExecuteReader

        If reader.HasRows Then
            reader.Read()
            nwproto = reader(0)
            tmp = "Routing Protocol is eigrp" & vbCrLf & _
                "Sending updates every 30 seconds, next due in 2 seconds" & vbCrLf & _
                "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf & _
                "Outgoing update filter list for all interfaces is not set " & vbCrLf & _
                "Incoming update filter list for all interfaces is not set" & vbCrLf & _
                "Redistributing:eigrp" & vbCrLf & _
                "Default version control: send version 2, receive version 2 " & vbCrLf & _
                "Interface  Send  Recv  Key-chain  " & vbCrLf

            cmd = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip] from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            reader1 = cmd.ExecuteReader
            Do While reader1.Read()
                temp = reader1(0)
                temp = functocheck_waninterfaces(temp)
                ' Here names are padded to 11 characters and each line ends with a line break,
                ' where the OSPF and RIP blocks start each line with one. The header also ends
                ' with a line break, so the spacing differs from the other two blocks.
                infstr = infstr & temp & Space(11 - Len(temp)) & " 2     2    trees " & vbCrLf
            Loop
            reader1.Close()

            tmp = tmp & vbCrLf & infstr & vbCrLf & "Routing for Networks:" & vbCrLf

            cmd = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            reader1 = cmd.ExecuteReader
            Do While reader1.Read()
                netadd = reader1(0)
                subnetm = reader1(1)
                Dim arr1() As String = Split(netadd, ".")
                Dim arr2() As String = Split(subnetm, ".")
                If UBound(arr1) = 3 Then
                    For t As Integer = 0 To UBound(arr1)
                        netaddr(t) = arr1(t) And arr2(t)
                    Next
                    calcsub = netaddr(0) & "." & netaddr(1) & "." & netaddr(2) & "." & netaddr(3)
                    tmp = tmp & calcsub & vbCrLf
                End If
            Loop
            reader1.Close()
        End If
        reader.Close()

        Return tmp

    End Function

    ''' <summary>
    ''' Writes a BGP summary into buffer1. It shows the router's AS and router ID, then one line per
    ''' connected, not-shut-down neighbor reached from an active BGP interface. If no AS number is
    ''' found, buffer1 receives only a line break.
    ''' </summary>
    Private Sub disp_bgpsummaryinfo()
        Dim bgpnegid As Integer, maxipadd As String = "", lasnum As Long, rasnum As Long
        Dim neg_conn As Boolean, shutst As Boolean
        Dim tmp As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader, reader1 As OleDbDataReader
        bgpnegid = findbgpnegdevid(deviceused)

        cmd = New OleDbCommand("select max(ip_add) from " & bgpiptbl & " where ref=" & bgpnegid & " and nw_protocol='b' and ip_add<>'UA'", con)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ' MAX returns one row even when nothing matches, with a null value. That null becomes
            ' "UA", and the AS lookup below then searches for "UA".
            maxipadd = IIf(IsDBNull(reader(0)) = True, "UA", reader(0))
        End If
        reader.Close()

        cmd = New OleDbCommand("select as_number from " & bgpiptbl & " where ref=" & bgpnegid & " and ip_add=?", con)
        cmd.Parameters.AddWithValue("@ip_add", maxipadd)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            lasnum = reader(0)
        End If
        reader.Close()

        ' vbEmpty is 0, so the summary is built only when a nonzero AS number was read for the
        ' router-ID address.
        If lasnum <> vbEmpty Then
            tmp = "BGP currently operating :" & vbCrLf & "AS: " & lasnum & vbCrLf & "Router ID: " & maxipadd
            tmp = tmp & vbCrLf & "Neighbor           V  AS      MsgRcvd  MsgSent  Up/Down  State/PfxRcd"

            ' Only active BGP interfaces of the current device are listed. Each one's own address
            ' is then used to find its next-hop (neighbor) address.
            cmd = New OleDbCommand("select ip_add from " & bgpdevtbl & " inner join " & bgpiptbl & " on " & bgpdevtbl & ".dev_no=" & bgpiptbl & ".ref where " & bgpdevtbl & ".dev_name=? and " & bgpiptbl & ".nw_protocol='b' and " & bgpiptbl & ".int_status=yes", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            Dim dr As OleDbDataReader
            dr = cmd.ExecuteReader
            Do While dr.Read
                neg_conn = False
                ' The ref filter limits the lookup to rows of the BGP device found from
                ' deviceused.
                cmd = New OleDbCommand("select next_hopip from " & bgpiptbl & " where ip_add=? and ref=" & bgpnegid, con)
                cmd.Parameters.AddWithValue("@ip_add", dr(0))
                reader1 = cmd.ExecuteReader
                If reader1.HasRows Then
                    reader1.Read()
                    Dim chkipadd As String = reader1(0)
                    reader1.Close()

                    ' The neighbor's remote AS, connection flag and shutdown flag come from
                    ' bgp_negtbl. They are matched by neighbor IP and the same device ref.
                    cmd = New OleDbCommand("select neg_asnum,neg_conn,shutdown from bgp_negtbl where neg_ip=? and ref=" & bgpnegid, con)
                    cmd.Parameters.AddWithValue("@neg_ip", chkipadd)
                    Dim rdr1 As OleDbDataReader

                    rdr1 = cmd.ExecuteReader
                    If rdr1.HasRows Then
                        rdr1.Read()
                        rasnum = rdr1(0)
                        neg_conn = rdr1(1)
                        shutst = rdr1(2)
                    End If
                    rdr1.Close()
                    ' neg_conn is reset for each interface, so a neighbor with no bgp_negtbl row
                    ' is never printed, even if rasnum or shutst still hold values from an earlier
                    ' row.
                    If neg_conn = True And shutst = False Then
                        tmp = tmp & vbCrLf & chkipadd & Space(19 - Len(chkipadd)) & "4  " & rasnum & Space(8 - Len(CStr(rasnum))) & "-        -        never    estab"
                    End If
                Else
                    reader1.Close()
                End If
            Loop
            dr.Close()
        End If
        buffer1 = tmp & vbCrLf
    End Sub
    ''' <summary>
    ''' Writes a fixed-format BGP neighbor detail block into buffer1 for each active BGP interface
    ''' whose next-hop address is a connected, not-shut-down neighbor in bgp_negtbl.
    ''' </summary>
    Private Sub disp_bgpneginfo()
        Dim rasnum As Long, neg_conn As Boolean, shutst As Boolean
        Dim bgpnegid As Integer = findbgpnegdevid(deviceused)
        Dim tmp As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim ipadd As String

        cmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[int_status] = yes", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = cmd.ExecuteReader
        Do While reader.Read()
            Dim rdr1 As OleDbDataReader
            ' Reset on each row so a neighbor missing from bgp_negtbl is skipped instead of
            ' reusing the previous row's flags.
            neg_conn = False
            ipadd = reader(2) 'neigh ip address'
            cmd = New OleDbCommand("select neg_asnum,neg_conn,shutdown from bgp_negtbl where neg_ip=? and ref=" & bgpnegid, con)
            cmd.Parameters.AddWithValue("@neg_ip", ipadd)

            rdr1 = cmd.ExecuteReader
            If rdr1.HasRows Then
                rdr1.Read()
                rasnum = rdr1(0)
                neg_conn = rdr1(1)
                shutst = rdr1(2)
            End If
            rdr1.Close()

            ' Apart from the neighbor IP and remote AS, every value in the block is fixed text.
            ' The neighbor IP is also printed as the router ID.
            If neg_conn = True And shutst = False Then
                tmp = tmp & vbCrLf & "BGP neighbor " & ipadd & " using remote AS " & rasnum & vbCrLf & "router ID: " & ipadd & " version: 4" & vbCrLf & _
                "state: Active time: 23:37:29" & vbCrLf & _
                "Update src: loopback 0" & vbCrLf & _
                "hold time: 0 sec keepalive time: 0 sec" & vbCrLf & _
                "configured hold time/keepalive time: 180/60 sec" & vbCrLf & _
                "advertisement interval: 5 sec" & vbCrLf

                ' Each printed neighbor block ends with this marker line.
                tmp = tmp & vbCrLf & "[output omitted for brevity]"
            End If
        Loop
        reader.Close()
        buffer1 = tmp & vbCrLf
    End Sub

End Module
