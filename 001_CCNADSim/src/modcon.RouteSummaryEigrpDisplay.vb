' Builds the text of router "show" style command output for the device named by deviceused, using
' the shared OleDb connection con and table names held in module variables such as rdevtble,
' eiiptbl, osiptbl, riptbl and rvblestble. Each routine runs one or more queries and concatenates
' fixed header text with values read from each row. The class A, B and C helpers take parallel
' arrays filled by a caller and mark entries in used_subnet so later calls skip them. The display
' subs leave their result in buffer1, replacing what was there, while the functions return their
' text to the caller.
Imports System.Data.OleDb
Partial Module modcon
    ''' <summary>
    ''' Builds "R" route lines for redistribution entries of protocol 'r' that belong to devices
    ''' other than the current one. Column 1 of each entry picks the EIGRP table and column 2 the
    ''' OSPF table, with EIGRP winning when both are set. From each table it takes the first
    ''' interface of that device whose next hop is not the current device, then a second interface
    ''' whose next hop differs from that one for the "via" address and interface. Lines for every
    ''' entry accumulate in strout, which is never reset inside the loop.
    ''' </summary>
    Private Function functo_retredistforrip() As String
        Dim tmp1 As String
        Dim ref_var As Integer
        Dim i_area As Boolean
        Dim strout As String = ""
        Dim firstoctate As String = ""
        Dim first, second As String
        Dim print_succ As String
        Dim out_interface As String = ""
        Dim tmpdr, tmpdr1, tmpdr2 As OleDbDataReader
        Dim tmpdrr As OleDbCommand
        Dim newdr1 As OleDbCommand
        Dim ref_no As Integer
        ' Only column 0 of the current device's row is used, as its reference number; with no row,
        ' ref_no stays 0.
        tmpdrr = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' If(deviceused, "") sends an empty string instead of Nothing when no device is set.
        tmpdrr.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        tmpdr = tmpdrr.ExecuteReader
        If tmpdr.HasRows Then
            tmpdr.Read()
            ref_no = tmpdr.Item(0)
        End If
        tmpdr.Close()
        ' Because of ref<>, entries owned by the current device are left out.
        newdr1 = New OleDbCommand("select * from redist_tbl where nw_protocol='r' and ref<>" & ref_no, con)
        tmpdr = newdr1.ExecuteReader
        While tmpdr.Read
            ' These columns are read by position, so the column order of redist_tbl must stay
            ' fixed.
            Dim network_flg As Boolean = tmpdr.Item(1)
            i_area = tmpdr.Item(2)
            ref_var = tmpdr.Item(10)
            If network_flg Then
                Dim newdr2 As OleDbCommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & eiiptbl & " where nw_protocol='e' and ip<>'UA' and ref=" & ref_var & " and next_hop_devname<>?", con)
                newdr2.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                tmpdr1 = newdr2.ExecuteReader
                If tmpdr1.HasRows Then
                    tmpdr1.Read()
                    ' The printed network comes from subnetanding applied to the next-hop address
                    ' and mask of the first matching row.
                    print_succ = subnetanding(tmpdr1.Item(5), tmpdr1.Item(6))
                    ' first and second stay strings and are converted to numbers implicitly in the
                    ' range tests below. An address with no dot makes newstr(1) raise
                    ' IndexOutOfRangeException.
                    Dim newstr() As String = Split(tmpdr1.Item(5), ".")
                    first = newstr(0)
                    second = newstr(1)
                    Dim dev_name As String = tmpdr1.Item(3)
                    ' Leaving out the neighbour seen in the first row makes the "via" address and
                    ' interface come from a different interface of the same device.
                    Dim newdr4 As OleDbCommand = New OleDbCommand("select int_name,ip from " & eiiptbl & " where ref=" & ref_var & " and ip<>'UA' and next_hop_devname<>?", con)
                    newdr4.Parameters.AddWithValue("@next_hop_devname", dev_name)
                    tmpdr2 = newdr4.ExecuteReader
                    ' With no such row, no route is printed for this entry.
                    If tmpdr2.HasRows Then
                        tmpdr2.Read()
                        out_interface = tmpdr2.Item(0)
                        firstoctate = tmpdr2.Item(1)
                        If (first > 0) And (first < 128) Then
                            strout = strout & Space(6) & first & ".0.0.0 is subnetted, 1 subnets " & vbNewLine & "R       " & print_succ & " [170/284160] via " & firstoctate & " " & out_interface
                        ElseIf (first > 127) And (first < 192) Then
                            strout = strout & Space(6) & first & "." & second & ".0.0 is subnetted, 1 subnets " & vbNewLine & "R       " & print_succ & " [170/284160] via " & firstoctate & " " & out_interface
                        ElseIf (first > 191) And (first < 224) Then
                            ' In the class C case the header shows print_succ itself, not a value
                            ' rebuilt from the octets.
                            strout = strout & Space(6) & print_succ & " is subnetted, 1 subnets " & vbNewLine & "R       " & print_succ & " [170/284160] via " & firstoctate & " " & out_interface
                        End If
                    End If
                    ' Both inner readers are closed on each pass, while the outer reader tmpdr
                    ' stays open until the loop ends.
                    tmpdr2.Close()
                End If
                tmpdr1.Close()
            ElseIf i_area Then
                Dim newdr3 As OleDbCommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & osiptbl & " where nw_protocol='o' and ip<>'UA' and ref=" & ref_var & " and next_hop_devname<>?", con)
                newdr3.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                tmpdr1 = newdr3.ExecuteReader
                If tmpdr1.HasRows Then
                    tmpdr1.Read()
                    print_succ = subnetanding(tmpdr1.Item(5), tmpdr1.Item(6))
                    Dim newstr() As String = Split(tmpdr1.Item(5), ".")
                    first = newstr(0)
                    second = newstr(1)
                    Dim dev_name As String = tmpdr1.Item(3)
                    Dim newdr5 As OleDbCommand = New OleDbCommand("select int_name,ip from " & osiptbl & " where ref=" & ref_var & " and ip<>'UA' and next_hop_devname<>?", con)
                    newdr5.Parameters.AddWithValue("@next_hop_devname", dev_name)
                    tmpdr2 = newdr5.ExecuteReader
                    If tmpdr2.HasRows Then
                        tmpdr2.Read()
                        out_interface = tmpdr2.Item(0)
                        firstoctate = tmpdr2.Item(1)
                        If (first > 0) And (first < 128) Then
                            strout = strout & Space(6) & first & ".0.0.0 is subnetted, 1 subnets " & vbNewLine & "R        " & print_succ & " [170/284160] via " & firstoctate & " " & out_interface
                        ElseIf (first > 127) And (first < 192) Then
                            strout = strout & Space(6) & first & "." & second & ".0.0 is subnetted, 1 subnets " & vbNewLine & "R       " & print_succ & " [170/284160] via " & firstoctate & " " & out_interface
                        ElseIf (first > 191) And (first < 224) Then
                            strout = strout & Space(6) & print_succ & " is subnetted, 1 subnets " & vbNewLine & "R       " & print_succ & " [170/284160] via " & firstoctate & " " & out_interface
                        End If
                    End If
                    tmpdr2.Close()
                End If
                tmpdr1.Close()
            End If
        End While
        tmpdr.Close()
        tmp1 = strout
        Return tmp1
    End Function
    ''' <summary>
    ''' Lists the routes whose first three octets equal first_octate (for example "192.168.1") and
    ''' ends the text with a "subnetted" summary line. subnet, used_subnet, out_interface and via_ip
    ''' are parallel arrays indexed alike. Arrays are reference types, so the "Y" marks written into
    ''' used_subnet are seen by the caller even though it is passed ByVal.
    ''' </summary>
    Private Function condfor_classCipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As String, ByVal strtmp As String) As String
        Dim tmp1 As String
        Dim i As Integer
        Dim start_subnet As Boolean
        Dim strarraytmp() As String
        Dim octate_f As String
        Dim count_subnet As Integer = 0
        Dim strout As String = ""
        Dim temp_out_interface As String = ""
        ' i stops one short of UBound, so the last element is only ever compared against as j and
        ' is never listed itself.
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                temp_out_interface = out_interface(i)
                temp_out_interface = functocheck_waninterfaces(temp_out_interface)
                strarraytmp = Split(subnet(i), ".")
                ' Each subnet must split into at least three parts, or strarraytmp(2) raises
                ' IndexOutOfRangeException.
                octate_f = strarraytmp(0) & "." & strarraytmp(1) & "." & strarraytmp(2)
                If first_octate = octate_f Then
                    start_subnet = False
                    ' j scans the whole array and finds an earlier entry with the same subnet that
                    ' is already marked "Y". In that case the line prints without the network, as
                    ' a further path to a network already listed.
                    For j As Integer = 0 To UBound(subnet)
                        If subnet(j) = subnet(i) And Not (j = i) And used_subnet(j) = "Y" Then
                            start_subnet = True
                            Exit For
                        End If
                    Next j
                    If Not start_subnet Then
                        count_subnet = count_subnet + 1
                        ' "NA" in via_ip marks a directly connected network, printed with code
                        ' "C". Every other route gets the caller's code strtmp and a fixed metric
                        ' and timer.
                        If via_ip(i) = "NA" Then
                            strout = strout & vbNewLine & "C    " & subnet(i) & " is directly connected, " & temp_out_interface
                        Else
                            strout = strout & vbNewLine & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & temp_out_interface
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            strout = strout & vbNewLine & "C      is directly connected, " & temp_out_interface
                        Else
                            strout = strout & vbNewLine & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & temp_out_interface
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        ' The summary line comes after the route lines in the returned text, and count_subnet
        ' counts distinct networks only.
        strout = strout & vbNewLine & "     " & first_octate & ".0 is subnetted, " & count_subnet & " subnets"
        tmp1 = strout
        Return tmp1
    End Function
    Private Function condfor_classBipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As String, ByVal strtmp As String) As String
        Dim tmp1 As String
        Dim i As Integer
        Dim start_subnet As Boolean
        Dim strarraytmp() As String
        Dim octate_f As String
        Dim count_subnet As Integer = 0
        Dim strout As String = ""
        Dim temp_out_interface As String = ""
        count_subnet = 0
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                temp_out_interface = out_interface(i)
                temp_out_interface = functocheck_waninterfaces(temp_out_interface)
                strarraytmp = Split(subnet(i), ".")
                ' Each subnet must contain at least one dot, or strarraytmp(1) raises
                ' IndexOutOfRangeException.
                octate_f = strarraytmp(0) & "." & strarraytmp(1)
                If first_octate = octate_f Then
                    start_subnet = False
                    For j As Integer = 0 To UBound(subnet)
                        If subnet(j) = subnet(i) And Not (j = i) And used_subnet(j) = "Y" Then
                            start_subnet = True
                            Exit For
                        End If
                    Next j
                    If Not start_subnet Then
                        count_subnet = count_subnet + 1
                        If via_ip(i) = "NA" Then
                            strout = strout & vbNewLine & "C    " & subnet(i) & " is directly connected, " & temp_out_interface
                        Else
                            'condn for rip
                            strout = strout & vbNewLine & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & temp_out_interface
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            strout = strout & vbNewLine & "C      is directly connected, " & temp_out_interface
                        Else
                            strout = strout & vbNewLine & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & temp_out_interface
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        strout = strout & vbNewLine & "     " & first_octate & ".0.0 is subnetted, " & count_subnet & " subnets"
        tmp1 = strout
        Return tmp1
    End Function
    ''' <summary>
    ''' Works the same way as the class C routine but compares only the first octet, as an Integer,
    ''' and ends with "first.0.0.0 is subnetted".
    ''' </summary>
    Private Function condfor_classAipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As Integer, ByVal strtmp As String) As String
        Dim tmp1 As String
        Dim i As Integer
        Dim start_subnet As Boolean
        Dim strarraytmp() As String
        Dim octate_f As Integer
        ' count_subnet starts at the Integer default of 0.
        Dim count_subnet As Integer
        Dim strout As String = ""
        Dim temp_out_interface As String = ""
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                temp_out_interface = out_interface(i)
                temp_out_interface = functocheck_waninterfaces(temp_out_interface)
                strarraytmp = Split(subnet(i), ".")
                ' The first part is converted implicitly to Integer, so a non-numeric first part
                ' raises InvalidCastException.
                octate_f = strarraytmp(0)
                If first_octate = octate_f Then
                    start_subnet = False
                    For j As Integer = 0 To UBound(subnet)
                        If subnet(j) = subnet(i) And Not (j = i) And used_subnet(j) = "Y" Then
                            start_subnet = True
                            Exit For
                        End If
                    Next j
                    If Not start_subnet Then
                        count_subnet = count_subnet + 1
                        If via_ip(i) = "NA" Then
                            strout = strout & vbNewLine & "C        " & subnet(i) & " is directly connected, " & temp_out_interface
                        Else
                            'condn for rip
                            strout = strout & vbNewLine & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & temp_out_interface
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            strout = strout & vbNewLine & "C          is directly connected, " & temp_out_interface
                        Else
                            strout = strout & vbNewLine & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & temp_out_interface
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        strout = strout & vbNewLine & "     " & first_octate & ".0.0.0 is subnetted, " & count_subnet & " subnets"
        tmp1 = strout
        Return tmp1
    End Function
    ''' <summary>
    ''' Finds the default gateway of the current device. Per-device values are stored as columns
    ''' named after each device, and the row is the one whose Config_Variable is 'default_gateway'.
    ''' </summary>
    Public Function finddefgateway() As String
        Dim tmp1 As String
        Dim returnstr As String = ""
        Dim dt As New DataTable
        Dim dr1 As OleDbDataAdapter
        Dim devname As String = deviceused
        ' The table name is concatenated in and the filter is a fixed literal, so this query takes
        ' no parameters.
        dr1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        dr1.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If column.ColumnName = devname Then
                    ' A DBNull cell raises InvalidCastException when it is converted to String.
                    returnstr = row(column)
                    Exit For
                End If
            Next
            ' Only the first matching row is examined. With no rows, or no column named after the
            ' device, the result is "".
            Exit For
        Next
        tmp1 = returnstr
        Return tmp1
    End Function
    ''' <summary>
    ''' Writes an EIGRP topology listing to buffer1. There is one "P" entry for each EIGRP interface
    ''' of the device whose next-hop address is set, showing the network built from the interface ip
    ''' and mask, a successor count, the next-hop address and the next-hop interface.
    ''' </summary>
    Private Sub disp_routereigrptopology()
        Dim tmpstr As String
        Dim reter As String = ""
        Dim n As Integer
        Dim first As String
        Dim nw_addr_temp As String
        Dim print_succ As String
        Dim out_interface As String
        tmpstr = "IP-EIGRP Topology Process 77" & vbNewLine & vbNewLine & "Codes: P - Passive, A - Active, U - Update, Q - Query," & vbNewLine & "r - Reply status" & vbNewLine
        Dim c1 As OleDbCommand = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[next_hopip] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
        c1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim reader As OleDbDataReader = c1.ExecuteReader()
        While reader.Read
            Dim firstoctate As String
            ' Despite their names, firstoctate holds the interface ip, first the mask,
            ' out_interface the next-hop ip and print_succ the next-hop interface name.
            firstoctate = reader.Item(1)
            first = reader.Item(2)
            out_interface = reader.Item(5)
            print_succ = reader.Item(4)
            print_succ = functocheck_waninterfaces(print_succ)
            nw_addr_temp = subnetanding(firstoctate, first)
            ' A next-hop address of "UA" or an empty string means the interface has no neighbour,
            ' so it is skipped.
            If out_interface <> "UA" And out_interface <> "" Then
                ' The successor count is the number of EIGRP rows on this device that share this
                ' interface's ip.
                Dim c2 As OleDbCommand = New OleDbCommand("select count(next_hop_devname) from " & eiiptbl & " inner join " & eidevtble & " ON [" & eiiptbl & "].[ref]= [" & eidevtble & "].[dev_no] where [" & eidevtble & "].[dev_name]=? and [" & eiiptbl & "].[nw_protocol]='e' and [" & eiiptbl & "].[ip]=?", con)
                c2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                c2.Parameters.AddWithValue("@ip", firstoctate)
                Dim reader2 As OleDbDataReader = c2.ExecuteReader()
                reader2.Read()
                n = reader2.Item(0)
                reader2.Close()
                ' reter is never assigned, so the text between the network and the count is just a
                ' space and a comma.
                tmpstr = tmpstr & vbNewLine & "P " & nw_addr_temp & " " & reter & ", " & n & " successors, FD is - " & vbNewLine & "via " & out_interface & ", " & print_succ & vbNewLine
            End If
        End While
        reader.Close()
        buffer1 = tmpstr
    End Sub
    ''' <summary>
    ''' Writes an EIGRP neighbour table to buffer1. For each active EIGRP interface, it looks up the
    ''' neighbour device's own row for the facing interface to get the neighbour's address. Timer
    ''' and queue columns are printed as dashes.
    ''' </summary>
    Private Sub disp_routereigrpnegdet()
        Dim tmpstr As String
        tmpstr = "Address           Interface         Holdtime  Uptime    Q      Seq   SRTT   RTO   " & vbNewLine & Space(36) & "(secs)    (h:m:s)   count  Num   (ms)   (ms)   "
        ' int_status = yes compares against the database's Boolean literal, so only interfaces
        ' marked up are listed.
        Dim c As OleDbCommand = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes ", con)
        c.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim reader As OleDbDataReader = c.ExecuteReader()
        While reader.Read
            Dim devname As String = reader.Item(0)
            ' intname is the neighbour's interface name, not a local one. It is used both for
            ' display and as the key in the lookup below.
            Dim intname As String = reader.Item(1)
            Dim intname_disp As String
            intname_disp = intname
            intname_disp = functocheck_waninterfaces(intname_disp)
            ' This lookup runs against the neighbour's device name, so the address printed belongs
            ' to the neighbour's side of the link.
            Dim c1 As OleDbCommand = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[next_hop_intname] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[int_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes ", con)
            c1.Parameters.AddWithValue("@dev_name", devname)
            c1.Parameters.AddWithValue("@int_name", intname)
            Dim reader1 As OleDbDataReader = c1.ExecuteReader()
            If reader1.HasRows Then
                reader1.Read()
                If (reader1.Item(0) <> "UA" And reader1.Item(0) <> "") Then
                    ' The padding assumes values of at most 18 characters. A longer address or
                    ' interface name gives Space a negative count and raises ArgumentException.
                    tmpstr = tmpstr & vbNewLine & reader1.Item(0) & Space(18 - Len(reader1.Item(0))) & intname_disp & Space(18 - Len(intname_disp)) & " -        " & " -        " & " -     " & " -    " & " -     " & " -    "
                End If
            End If
            reader1.Close()
        End While
        reader.Close()
        ' The header is always present, even when no neighbour lines follow.
        buffer1 = tmpstr & vbNewLine
    End Sub
    ''' <summary>
    ''' Joins the EIGRP, RIP and OSPF sections in that order, with a line break between them. An
    ''' empty section still leaves its blank line.
    ''' </summary>
    Private Sub procto_showipprotocols()
        Dim ipeigrpprotdet As String = ""
        Dim ipripprotdet As String = ""
        Dim ipospfprotdet As String = ""
        ipeigrpprotdet = functoret_ipeigrpprotdet()
        ipripprotdet = functoret_ipripprotdet()
        ipospfprotdet = functoret_ipospfprotdet()
        buffer1 = ipeigrpprotdet & vbNewLine & ipripprotdet & vbNewLine & ipospfprotdet
    End Sub
    ''' <summary>
    ''' Returns an OSPF protocol summary only when the device has at least one OSPF interface row,
    ''' and "" otherwise. It combines fixed text, one line per OSPF interface, and the network of
    ''' each interface.
    ''' </summary>
    Private Function functoret_ipospfprotdet() As String
        Dim tmp1, tmpstr, subnet As String
        tmpstr = ""
        Dim temp_arr(3) As String
        Dim r1, r2 As OleDbDataReader
        Dim protocol As String
        Dim int_name, intname As String
        Dim mask As String
        Dim network(), netwk_addr() As String
        Dim c1 As OleDbCommand = New OleDbCommand("select nw_protocol from " & osiptbl & " inner join " & osdevtble & " ON [" & osdevtble & "].[dev_no]= [" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[nw_protocol]='o'", con)
        c1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        r1 = c1.ExecuteReader
        If r1.HasRows Then
            r1.Read()
            protocol = r1.Item(0)
            ' The timer, filter and version text is fixed and does not come from the database.
            tmpstr = "Routing Protocol is ospf" & vbNewLine & "Sending updates every 30 seconds, next due in 2 seconds" & vbNewLine & "Invalid after 180 seconds, hold down 180, flushed after 240" & vbNewLine & "Outgoing update filter list for all interfaces is not set " & vbNewLine & "Incoming update filter list for all interfaces is not set" & vbNewLine & "Redistributing:ospf" & vbNewLine & "Default version control: send version 2, receive version 2 " & vbNewLine & "Interface           Send  Recv  Key-chain  "
            Dim intz As String = ""
            Dim c2 As OleDbCommand = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            c2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            r2 = c2.ExecuteReader()
            While (r2.Read())
                intname = r2.Item(0)
                intname = functocheck_waninterfaces(intname)
                ' Names longer than 20 characters give Space a negative count, which raises
                ' ArgumentException.
                intz = intz & vbNewLine & intname & Space(20 - Len(intname)) & " 2     2    trees "
            End While
            r2.Close()
            ' intz begins with a line break, so an empty line sits between the header and the
            ' interface list.
            tmpstr = tmpstr & vbNewLine & intz & vbNewLine & "Routing for Networks:" & vbNewLine
            Dim c3 As OleDbCommand = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            c3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            r2 = c3.ExecuteReader()
            While (r2.Read())
                int_name = r2.Item(0)
                mask = r2.Item(1)
                network = Split(int_name, ".")
                netwk_addr = Split(mask, ".")
                ' An address that does not split into four parts prints no network line.
                If UBound(network) = 3 Then
                    For j As Integer = 0 To UBound(network)
                        temp_arr(j) = network(j) And netwk_addr(j)
                    Next
                    subnet = temp_arr(0) & "." & temp_arr(1) & "." & temp_arr(2) & "." & temp_arr(3)
                    tmpstr = tmpstr & subnet & vbNewLine
                End If
            End While
            r2.Close()
        End If
        r1.Close()
        tmp1 = tmpstr
        Return tmp1
    End Function
    ''' <summary>
    ''' Returns a RIP protocol summary in the same layout as the OSPF one, reading riptbl and
    ''' rdevtble for the current device, and "" when it has no RIP rows.
    ''' </summary>
    Private Function functoret_ipripprotdet() As String
        Dim tmp1, tmpstr, subnet As String
        tmpstr = ""
        Dim temp_arr(3) As String
        Dim r1, r2 As OleDbDataReader
        Dim protocol As String
        Dim int_name As String
        Dim intname As String = ""
        Dim mask As String
        Dim network(), netwk_addr() As String
        Dim c1 As OleDbCommand = New OleDbCommand("select nw_protocol from " & riptbl & " inner join " & rdevtble & " ON [" & rdevtble & "].[dev_no]= [" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[nw_protocol]='r'", con)
        c1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        r1 = c1.ExecuteReader
        If r1.HasRows Then
            r1.Read()
            protocol = r1.Item(0)
            Dim ver As String = ""
            ' The module-level versno picks the version label: 2 gives "rip v2" and 0 gives "rip".
            ' Any other value leaves the label empty in both the header and the Redistributing
            ' line.
            If protocol = "r" And versno = 2 Then
                ver = "rip v2"
            ElseIf protocol = "r" And versno = 0 Then
                ver = "rip"
            End If
            tmpstr = "Routing Protocol is " & ver & vbNewLine & "Sending updates every 30 seconds, next due in 2 seconds" & vbNewLine & "Invalid after 180 seconds, hold down 180, flushed after 240" & vbNewLine & "Outgoing update filter list for all interfaces is not set " & vbNewLine & "Incoming update filter list for all interfaces is not set " & vbNewLine & "Redistributing:" & ver & vbNewLine & "Default version control: send version 2, receive version 2 " & vbNewLine & "Interface           Send  Recv  Key-chain  "
            Dim intz As String = ""
            Dim c2 As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            c2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            r2 = c2.ExecuteReader()
            While (r2.Read())
                intname = r2.Item(0)
                intname = functocheck_waninterfaces(intname)
                ' The same 20-character padding rule applies as in the OSPF summary.
                intz = intz & vbNewLine & intname & Space(20 - Len(intname)) & " 2     2    trees "
            End While
            r2.Close()
            tmpstr = tmpstr & vbNewLine & intz & vbNewLine & "Routing for Networks:" & vbNewLine
            Dim c3 As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            c3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            r2 = c3.ExecuteReader()
            While (r2.Read())
                int_name = r2.Item(0)
                mask = r2.Item(1)
                network = Split(int_name, ".")
                netwk_addr = Split(mask, ".")
                ' temp_arr is reused for each row, and all four slots are overwritten before each
                ' network line is built.
                If UBound(network) = 3 Then
                    For j As Integer = 0 To UBound(network)
                        temp_arr(j) = network(j) And netwk_addr(j)
                    Next
                    subnet = temp_arr(0) & "." & temp_arr(1) & "." & temp_arr(2) & "." & temp_arr(3)
                    tmpstr = tmpstr & subnet & vbNewLine
                End If
            End While
            r2.Close()
        End If
        r1.Close()
        tmp1 = tmpstr
        Return tmp1
    End Function
End Module
