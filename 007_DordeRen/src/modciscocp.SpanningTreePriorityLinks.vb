' Works out spanning-tree roles from tables on the shared OleDb connection con. The tables are
' switch priorities in stp_info, MAC addresses in switch_macaddr, port priorities in stp_portinfo,
' neighbour links in the table named by riptbl, and a working copy of the links in temptbl.
' remove_redundant_connection rebuilds temptbl so each device keeps one link per neighbour,
' letting functofinddevandintname and its helpers choose which parallel link survives. Other
' routines write root-switch, root-port and designated-port rows into tempstp.
' disp_spanningtree_info clears tempstp, records the root switch and leaves the finished text in
' buffer1. Several loops run commands while another reader is still open, so the connection must
' allow that.
Partial Module modciscocp
    ''' <summary>
    ''' Marks a root port on tmpnxthopdevname only when tmpdevname1 is the best candidate, judged by
    ''' lowest priority or, when that minimum is 0 or 32768, by lowest MAC address. The stored port
    ''' is the int_name of the first link under ref tmpdevind whose next hop is tmpdevname1.
    ''' </summary>
    Private Sub checkfor_priorityandmacaddress(ByVal tmppriority() As Long, ByVal tmpmacaddr() As String, ByVal tmpdevname1 As String, ByVal tmpdevind As Integer, ByVal tmpnxthopdevname As String)
        Dim i As Integer = 0
        Dim tmpsmallpriority As Long
        Dim tmpsmlmacaddr As String
        Dim rd1 As OleDb.OleDbDataReader
        Dim rd2 As OleDb.OleDbDataReader
        tmpsmallpriority = tmppriority(0)
        ' The minimum starts at index 0 and the scan stops before the last index, so the final
        ' element is never considered: {4096, 32768, x} gives 4096 whatever x holds.
        For i = 0 To UBound(tmppriority) - 1
            If tmppriority(i) < tmpsmallpriority Then
                tmpsmallpriority = tmppriority(i)
            End If
        Next
        ' A minimum of 0 is handled exactly like 32768 and falls back to the MAC comparison; any
        ' other minimum is resolved through functofinddevname.
        If tmpsmallpriority = 0 Or tmpsmallpriority = 32768 Then
            'if same priority check for mac address
            tmpsmallpriority = 32768
            tmpsmlmacaddr = tmpmacaddr(0)
            ' Same bound as the priority scan, so the last address is skipped; addresses compare
            ' as text under the module's Option Compare setting.
            For i = 0 To UBound(tmpmacaddr) - 1
                If tmpmacaddr(i) < tmpsmlmacaddr Then
                    tmpsmlmacaddr = tmpmacaddr(i)
                End If
            Next
            Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
            cmd1.Parameters.AddWithValue("?", If(tmpsmlmacaddr, ""))
            rd1 = cmd1.ExecuteReader
            If rd1.HasRows Then
                rd1.Read()
                ' Rows are written only when the lowest address belongs to tmpdevname1; an address
                ' with no switch_macaddr row writes nothing.
                If rd1(0) = tmpdevname1 Then
                    Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=" & tmpdevind, con)
                    cmd2.Parameters.AddWithValue("?", If(tmpdevname1, ""))
                    rd2 = cmd2.ExecuteReader
                    If rd2.HasRows Then
                        rd2.Read()
                        ' The Boolean is joined into the SQL as the text True, so rootport is a
                        ' literal, while the two ? markers are filled in the order the parameters
                        ' are added.
                        Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                        cmd3.Parameters.AddWithValue("?", If(tmpnxthopdevname, ""))
                        cmd3.Parameters.AddWithValue("?", rd2(0))
                        cmd3.ExecuteNonQuery()
                    End If
                    rd2.Close()
                End If
            End If
            rd1.Close()
        Else
            ' functofinddevname returns only the first device holding that priority, so when two
            ' devices share the minimum only one of them can match tmpdevname1.
            If functofinddevname(tmpsmallpriority) = tmpdevname1 Then
                ' Unlike the MAC branch, this link is read from the table named by riptbl rather
                ' than from temptbl.
                Dim cmd4 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_intname from " & riptbl & " where next_hop_devname=? and ref=" & tmpdevind, con)
                cmd4.Parameters.AddWithValue("?", If(tmpdevname1, ""))
                rd1 = cmd4.ExecuteReader
                If rd1.HasRows Then
                    rd1.Read()
                    Dim cmd5 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                    cmd5.Parameters.AddWithValue("?", If(tmpnxthopdevname, ""))
                    cmd5.Parameters.AddWithValue("?", rd1(0))
                    cmd5.ExecuteNonQuery()
                End If
                rd1.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the devname of the first stp_info row with this switch priority, or Nothing when no
    ''' row has it; the Long is joined straight into the SQL text.
    ''' </summary>
    Private Function functofinddevname(ByVal priority As Long) As String
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select devname from stp_info where switch_priority=" & priority, con)
        Dim rd As OleDb.OleDbDataReader = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            functofinddevname = rd(0)
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Returns the first stored switch priority for the device, or 32768 when stp_info has no row
    ''' for it.
    ''' </summary>
    Private Function findswitchpriority(ByVal tmpdevname As String) As Long
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(tmpdevname, ""))
        Dim rd As OleDb.OleDbDataReader = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            findswitchpriority = rd(0)
        Else
            findswitchpriority = 32768
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Decides which end of one link gets the designated port. s1 and s2 are each
    ''' "device#interface", and text without a # makes the index 1 lookup fail. Lower switch
    ''' priority wins, a tie goes to the lower MAC address, and equal addresses go to the second
    ''' side. The winner's row is deleted before being inserted, so repeated calls leave one row per
    ''' device and port. Example: SW1 at 4096 against SW2 at 32768 gives SW1's interface a desport
    ''' row.
    ''' </summary>
    Private Sub insertupdatestptbl(ByVal s1 As String, ByVal s2 As String)
        Dim temp1() As String
        Dim temp2() As String
        temp1 = Split(s1, "#")
        temp2 = Split(s2, "#")
        Dim devname As String = temp1(0)
        Dim interface1 As String = temp1(1)
        Dim devname1 As String = temp2(0)
        Dim interface2 As String = temp2(1)
        Dim tmppriority As Long
        Dim tmppriority1 As Long
        Dim tmpmacaddr As String
        Dim tmpmacaddr1 As String
        Dim rd As OleDb.OleDbDataReader
        ' A device with no stp_info row keeps priority 0, the Long default, and so beats any
        ' device stored with a higher value.
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", devname)
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmppriority = rd(0)
        End If
        rd.Close()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd1.Parameters.AddWithValue("?", devname1)
        rd = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmppriority1 = rd(0)
        End If
        rd.Close()
        If tmppriority < tmppriority1 Then
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
            cmd2.Parameters.AddWithValue("?", devname)
            cmd2.Parameters.AddWithValue("?", interface1)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
            cmd2.Parameters.AddWithValue("?", devname)
            cmd2.Parameters.AddWithValue("?", interface1)
            cmd2.ExecuteNonQuery()
        ElseIf tmppriority1 < tmppriority Then
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
            cmd2.Parameters.AddWithValue("?", devname1)
            cmd2.Parameters.AddWithValue("?", interface2)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
            cmd2.Parameters.AddWithValue("?", devname1)
            cmd2.Parameters.AddWithValue("?", interface2)
            cmd2.ExecuteNonQuery()
        ElseIf tmppriority = tmppriority1 Then
            tmpmacaddr = functofndmacadd(devname)
            tmpmacaddr1 = functofndmacadd(devname1)
            ' Addresses compare as text; a device without a switch_macaddr row gets Nothing from
            ' functofndmacadd.
            If tmpmacaddr < tmpmacaddr1 Then
                Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
                cmd2.Parameters.AddWithValue("?", devname)
                cmd2.Parameters.AddWithValue("?", interface1)
                cmd2.ExecuteNonQuery()
                cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd2.Parameters.AddWithValue("?", devname)
                cmd2.Parameters.AddWithValue("?", interface1)
                cmd2.ExecuteNonQuery()
            Else
                Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
                cmd2.Parameters.AddWithValue("?", devname1)
                cmd2.Parameters.AddWithValue("?", interface2)
                cmd2.ExecuteNonQuery()
                cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd2.Parameters.AddWithValue("?", devname1)
                cmd2.Parameters.AddWithValue("?", interface2)
                cmd2.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the first MAC address stored for the device, or Nothing when there is none.
    ''' </summary>
    Private Function functofndmacadd(ByVal tmpdevname As String) As String
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
        cmd.Parameters.AddWithValue("?", If(tmpdevname, ""))
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            functofndmacadd = rd(0)
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Records brdgdevname as root switch, with every non-UA link under ref brdgdev_ind as a
    ''' designated port, and collects each link's next-hop device. The array grows after each fill,
    ''' so n rows give n+1 elements with an empty last slot. Example: links to A, B and a second
    ''' link to B return {A, B, B, Nothing}; no links return one empty element.
    ''' </summary>
    Private Function functo_retnexthopdevnames(ByVal brdgdev_ind As Integer, ByVal brdgdevname As String) As String()
        Dim rd As OleDb.OleDbDataReader
        Dim tmpnxthop(0) As String
        Dim cmd4 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA'", con)
        rd = cmd4.ExecuteReader
        Do While rd.Read
            tmpnxthop(UBound(tmpnxthop)) = rd(1)
            Dim cmd5 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tempstp(rootswitch,devname,ports,desport) values(" & True & ",?,?," & True & ")", con)
            cmd5.Parameters.AddWithValue("?", If(brdgdevname, ""))
            cmd5.Parameters.AddWithValue("?", rd(0))
            cmd5.ExecuteNonQuery()
            ReDim Preserve tmpnxthop(UBound(tmpnxthop) + 1)
        Loop
        rd.Close()
        Return tmpnxthop
    End Function
    Private Sub remove_redundant_connection()
        ' temptbl is emptied first, so every row it holds afterwards comes from this pass.
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete * from temptbl", con)
        cmd.ExecuteNonQuery()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select devnum,devname from stp_info order by devnum,devname", con)
        Dim rd As OleDb.OleDbDataReader
        Dim rd1 As OleDb.OleDbDataReader
        rd = cmd1.ExecuteReader
        Dim tmpbrdgname() As String
        ' Devices are visited in devnum then devname order, and rd stays open while rd1 and the
        ' inserts run on the same connection.
        Do While rd.Read
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & rd(0) & " and next_hop_devname<>'UA'", con)
            rd1 = cmd2.ExecuteReader
            ' The seen-neighbour list restarts for each device, and its last slot is always the
            ' next one to fill.
            ReDim tmpbrdgname(0)
            Dim exeoneloop As Boolean
            Do While rd1.Read
                exeoneloop = False
                ' Only earlier neighbours, below the last slot, are compared; on a device's first
                ' link the list has no earlier entries and the loop body does not run.
                For i = 0 To UBound(tmpbrdgname) - 1
                    exeoneloop = False
                    If UBound(tmpbrdgname) > 0 Then
                        If rd1(1) = tmpbrdgname(i) Then
                            Dim temp() As String
                            ' A repeat link to the same neighbour sends the pair through
                            ' functofinddevandintname, which returns "neighbour port#this device's
                            ' port". All rows to that neighbour under this ref are then deleted
                            ' and one row with the chosen pair is inserted, so a third or later
                            ' link ends in the same single row.
                            temp = Split(functofinddevandintname(rd1(1), rd(1)), "#")
                            Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from temptbl where next_hop_devname=? and ref=" & rd(0), con)
                            cmd3.Parameters.AddWithValue("?", rd1(1))
                            cmd3.ExecuteNonQuery()
                            cmd3 = New OleDb.OleDbCommand("insert into temptbl(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?," & rd(0) & ")", con)
                            cmd3.Parameters.AddWithValue("?", temp(1))
                            cmd3.Parameters.AddWithValue("?", rd1(1))
                            cmd3.Parameters.AddWithValue("?", temp(0))
                            cmd3.ExecuteNonQuery()
                            exeoneloop = True
                            Exit For
                        End If
                    End If
                Next
                ' The neighbour is stored whether or not it was a repeat, so the list holds every
                ' neighbour seen so far for this device.
                tmpbrdgname(UBound(tmpbrdgname)) = rd1(1)
                ' A first link to a neighbour is copied into temptbl unchanged.
                If exeoneloop = False Then
                    Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into temptbl(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?," & rd(0) & ")", con)
                    cmd3.Parameters.AddWithValue("?", rd1(0))
                    cmd3.Parameters.AddWithValue("?", rd1(1))
                    cmd3.Parameters.AddWithValue("?", rd1(2))
                    cmd3.ExecuteNonQuery()
                End If
                ReDim Preserve tmpbrdgname(UBound(tmpbrdgname) + 1)
            Loop
            rd1.Close()
        Loop
        rd.Close()
    End Sub
    ''' <summary>
    ''' Picks one link between devname and devname1 by devname's port priorities on its links toward
    ''' devname1 under ref tmpdevind, counting a port missing from stp_portinfo as 128. If the
    ''' lowest priority occurs more than once, the lowest interface name wins; otherwise the port
    ''' with that priority wins. The result is "devname port#devname1 port".
    ''' </summary>
    Private Function checkfor_switchpriority(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim rd As OleDb.OleDbDataReader
        Dim rd1 As OleDb.OleDbDataReader
        Dim tmppriority() As Long
        Dim smallpriority As Long
        Dim prioritymatch As Boolean = False
        ReDim tmppriority(0)
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname1, ""))
        rd = cmd1.ExecuteReader
        Do While rd.Read
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select port_priority from stp_portinfo where ports=? and devname=?", con)
            cmd2.Parameters.AddWithValue("?", rd(0))
            cmd2.Parameters.AddWithValue("?", If(devname, ""))
            rd1 = cmd2.ExecuteReader
            If rd1.HasRows Then
                rd1.Read()
                tmppriority(UBound(tmppriority)) = rd1(0)
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            Else
                tmppriority(UBound(tmppriority)) = 128
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            End If
            rd1.Close()
        Loop
        rd.Close()
        ' With no links the array holds only its empty slot, so smallpriority is 0, the loop does
        ' not run and the lookup asks for a port with priority 0.
        smallpriority = tmppriority(0)
        For i = 1 To UBound(tmppriority) - 1
            ' StrComp turns both Longs into decimal text, so this test is plain numeric equality.
            ' Index 0 is the starting value and is not compared with itself. For example {128,128}
            ' falls back to the lowest interface name, while {64,128} and {128,64} pick the port
            ' with priority 64.
            If StrComp(smallpriority, tmppriority(i), CompareMethod.Text) = 0 Then
                smallpriority = tmppriority(i)
                prioritymatch = True
            ElseIf tmppriority(i) < smallpriority Then
                smallpriority = tmppriority(i)
                prioritymatch = False
            End If
        Next
        ' prioritymatch reflects only the final minimum: {64,64,128} keeps True, while
        ' {128,128,64} ends False because the later lower value resets it.
        If prioritymatch = True Then
            checkfor_switchpriority = functoret_switchinterface(devname, devname1, tmpdevind)
        Else
            checkfor_switchpriority = functoret_switchinterface1(devname, devname1, tmpdevind, smallpriority)
        End If
    End Function

    ''' <summary>
    ''' Mirror of checkfor_switchpriority with the sides swapped: the links are devname1's toward
    ''' devname under ref tmpdevind, and devname1's port priorities decide. The helpers return
    ''' "devname1 port#devname port", which is turned round below so both functions give callers
    ''' "devname port#devname1 port".
    ''' </summary>
    Private Function checkfor_switchpriority1(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim rd As OleDb.OleDbDataReader
        Dim rd1 As OleDb.OleDbDataReader
        Dim tmppriority() As Long
        Dim smallpriority As Long
        Dim prioritymatch As Boolean = False
        ReDim tmppriority(0)
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname, ""))
        rd = cmd1.ExecuteReader
        Do While rd.Read
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select port_priority from stp_portinfo where ports=? and devname=?", con)
            cmd2.Parameters.AddWithValue("?", rd(0))
            cmd2.Parameters.AddWithValue("?", If(devname1, ""))
            rd1 = cmd2.ExecuteReader
            If rd1.HasRows Then
                rd1.Read()
                tmppriority(UBound(tmppriority)) = rd1(0)
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            Else
                tmppriority(UBound(tmppriority)) = 128
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            End If
            rd1.Close()
        Loop
        rd.Close()
        smallpriority = tmppriority(0)
        For i = 1 To UBound(tmppriority) - 1
            ' Same matching rule as in checkfor_switchpriority. {128,128} uses the lowest
            ' interface name; {64,128} and {128,64} pick the port with priority 64.
            If StrComp(smallpriority, tmppriority(i), CompareMethod.Text) = 0 Then
                smallpriority = tmppriority(i)
                prioritymatch = True
            ElseIf tmppriority(i) < smallpriority Then
                smallpriority = tmppriority(i)
                prioritymatch = False
            End If
        Next
        Dim tmpports() As String
        If prioritymatch = True Then
            tmpports = Split(functoret_switchinterface(devname1, devname, tmpdevind), "#")
        Else
            tmpports = Split(functoret_switchinterface1(devname1, devname, tmpdevind, smallpriority), "#")
        End If
        ' Both helpers always join their result with a #, so index 1 exists even when their
        ' lookups found nothing.
        checkfor_switchpriority1 = tmpports(1) & "#" & tmpports(0)
    End Function
    ''' <summary>
    ''' Takes the first port of devname stored with the given priority, then the interface on
    ''' devname1 that this port leads to under ref tmpdevind. The port query is not limited to links
    ''' toward devname1. When no such link exists, or no port has the priority, the matching part of
    ''' the result stays empty.
    ''' </summary>
    Private Function functoret_switchinterface1(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer, ByVal smallpriority As Long) As String
        Dim rd As OleDb.OleDbDataReader
        Dim tmpport As String = ""
        Dim tmpint As String = ""
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select ports from stp_portinfo where devname=? and port_priority=" & smallpriority, con)
        cmd.Parameters.AddWithValue("?", If(devname, ""))
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpport = rd(0)
        End If
        rd.Close()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select next_hop_intname from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=? and int_name=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname1, ""))
        cmd1.Parameters.AddWithValue("?", tmpport)
        rd = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpint = rd(0)
        End If
        rd.Close()
        functoret_switchinterface1 = tmpport & "#" & tmpint
    End Function
    ''' <summary>
    ''' Used when ports tie on priority: takes the lowest int_name among devname's links toward
    ''' devname1 by the database's text ordering, then looks up that port's interface on devname1.
    ''' </summary>
    Private Function functoret_switchinterface(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim rd As OleDb.OleDbDataReader
        Dim tmpport As String = ""
        Dim tmpint As String = ""
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select min(int_name) from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmd.Parameters.AddWithValue("?", If(devname1, ""))
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            ' MIN always returns one row, holding NULL when nothing matched; Convert.ToString
            ' turns that DBNull into empty text, and the result becomes "#".
            tmpport = Convert.ToString(rd(0))
        End If
        rd.Close()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select next_hop_intname from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=? and int_name=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname1, ""))
        cmd1.Parameters.AddWithValue("?", tmpport)
        rd = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpint = rd(0)
        End If
        rd.Close()
        functoret_switchinterface = tmpport & "#" & tmpint
    End Function
    ''' <summary>
    ''' Lets the side with the lower MAC address text decide the link between two devices, using its
    ''' devnum as the ref whose links are read. Both branches return "devname port#devname1 port".
    ''' </summary>
    Private Function functofinddevandintname(ByVal devname As String, ByVal devname1 As String) As String
        Dim tmpmacaddr As String = find_macaddressof_switch(devname)
        Dim tmpmacaddr1 As String = find_macaddressof_switch(devname1)
        Dim tmpdevind As Integer
        If tmpmacaddr < tmpmacaddr1 Then
            tmpdevind = functofnddevid(devname)
            functofinddevandintname = checkfor_switchpriority(devname, devname1, tmpdevind)
        Else
            tmpdevind = functofnddevid(devname1)
            functofinddevandintname = checkfor_switchpriority1(devname, devname1, tmpdevind)
        End If
    End Function
    ''' <summary>
    ''' Returns the devnum of the first stp_info row for the device, or 0, the Integer default, when
    ''' there is none.
    ''' </summary>
    Private Function functofnddevid(ByVal dev_name As String) As Integer
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select devnum from stp_info where devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(dev_name, ""))
        Dim rd As OleDb.OleDbDataReader = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            functofnddevid = rd(0)
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Rebuilds tempstp around the root switch and writes the spanning-tree text into buffer1. The
    ''' root comes from functofind_rootswitch as "device#interface". Without a # the root stays
    ''' empty, tempstp is still cleared and buffer1 receives only a line break.
    ''' </summary>
    Private Sub disp_spanningtree_info()
        Dim rootinfo() As String
        Dim tmpstrng As String = ""
        Dim tmprootdevname As String = ""
        Dim tmprootdevinf As String = ""
        rootinfo = Split(functofind_rootswitch, "#")
        If UBound(rootinfo) > 0 Then
            tmprootdevname = rootinfo(0)
            tmprootdevinf = rootinfo(1)
        End If
        Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete * from tempstp", con)
        cmd3.ExecuteNonQuery()
        If tmprootdevname <> "" Then
            Dim cmd = New OleDb.OleDbCommand("insert into tempstp(rootswitch,devname) values(" & True & ",?)", con)
            cmd.Parameters.AddWithValue("?", tmprootdevname)
            cmd.ExecuteNonQuery()
            ' The root-switch text comes from one of two formatters, depending on whether the root
            ' is the device in use.
            If tmprootdevname = deviceused Then
                tmpstrng = functoret_spanningtreeswitchdet(tmprootdevname, tmprootdevinf)
            Else
                tmpstrng = functoret_spanningtreeswitchdet1()
            End If
            Dim rd0 As OleDb.OleDbDataReader
            Dim rd1 As OleDb.OleDbDataReader
            Dim tmpvlannum As Integer
            Dim tmpvlanname As String
            ' VLAN 0 is skipped and the rest are taken in number order, always for deviceused
            ' rather than for the root.
            Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select vlan_num,vlan_name from pvst_info where devname=? and vlan_num<>0 order by vlan_num", con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            rd0 = cmd1.ExecuteReader
            Do While rd0.Read
                tmpvlannum = rd0(0)
                tmpvlanname = rd0(1)
                ' display_pvstinfo runs for every VLAN, but its text is appended only when
                ' sp_endis is set for that VLAN.
                Dim tmpretstr As String = display_pvstinfo(tmpvlannum, tmpvlanname)
                Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & tmpvlannum, con)
                cmd2.Parameters.AddWithValue("?", If(deviceused, ""))
                rd1 = cmd2.ExecuteReader
                ' In VB a Dim without an initializer inside a loop is not reset on each pass. So a
                ' VLAN with no sp_endis row reuses the previous VLAN's value, which is False for
                ' the first VLAN.
                Dim tmpendis As Boolean
                If rd1.HasRows Then
                    rd1.Read()
                    tmpendis = rd1(0)
                End If
                rd1.Close()
                If tmpendis = True Then
                    tmpstrng = tmpstrng & vbCrLf & tmpretstr
                End If
            Loop
            rd0.Close()
        End If
        buffer1 = tmpstrng & vbCrLf
    End Sub
End Module
