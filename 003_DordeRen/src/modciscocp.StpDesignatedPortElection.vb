' Works out spanning-tree roles for switch ports from tables in an OleDb database and writes root
' switch, root port and designated port flags into the tempstp work table. proctosel_desport
' drives the run: it empties tempstp, rebuilds the temptbl neighbour table from riptbl, reads the
' root switch and flags the root's links. It then sorts each link of every root neighbour into a
' root port or a designated port. Elections compare switch priority first and then MAC address as
' a string. findswitchpriority and functoret_rootswitchdet use 32768 for a switch with no stp_info
' row, and port lookups use 128. Every query goes through the module's shared connection con, and
' the collecting helpers return arrays whose last slot is unused, so callers loop only to UBound
' minus one.
Imports System.Data.OleDb
Imports System.Math
Imports Newtonsoft.Json

Partial Module modciscocp

    ''' <summary>
    ''' Reads the priority of one port on one device from stp_portinfo, using only the first
    ''' matching row, and returns 128 when no row exists.
    ''' </summary>
    Private Function functo_retportpriority(ByVal strdevname As String, ByVal ports As String) As Long
        Dim cmd_priority As OleDbCommand
        Dim rd_priority As OleDbDataReader
        cmd_priority = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
        ' A null argument is sent as an empty string, so the parameter always has a value.
        cmd_priority.Parameters.AddWithValue("@devname", If(strdevname, ""))
        cmd_priority.Parameters.AddWithValue("@ports", If(ports, ""))
        rd_priority = cmd_priority.ExecuteReader
        If rd_priority.HasRows Then
            rd_priority.Read()
            functo_retportpriority = rd_priority.Item(0)
        Else
            functo_retportpriority = 128
        End If
        rd_priority.Close()
    End Function

    ''' <summary>
    ''' Collects the ports flagged as designated in tempstp for one device. The array grows by one
    ''' slot after each row, so it always ends in an unused entry: two designated ports give three
    ''' elements with Nothing last, and no ports give a single Nothing element.
    ''' </summary>
    Private Function functoret_desportinterfaces(ByVal strdevname As String) As String()
        Dim cmd_ports As OleDbCommand
        Dim rd_ports As OleDbDataReader
        Dim desports(0) As String
        cmd_ports = New OleDbCommand("select ports from tempstp where devname=? and desport=Yes", con)
        cmd_ports.Parameters.AddWithValue("@devname", If(strdevname, ""))
        rd_ports = cmd_ports.ExecuteReader
        While rd_ports.Read
            desports(UBound(desports)) = rd_ports.Item(0)
            ReDim Preserve desports(UBound(desports) + 1)
        End While
        rd_ports.Close()
        functoret_desportinterfaces = desports

    End Function

    ''' <summary>
    ''' Returns the root switch and its timers as one '#'-joined string of device, hello time,
    ''' forward delay, max age and switch priority. Timers stored as zero become 2, 15 and 20, so
    ''' stored values 0, 10, 0 and 4096 for root SW yield 'SW#2#10#20#4096'. A root with no stp_info
    ''' row gets those timers plus priority 32768. With no root row in tempstp the result is
    ''' '#0#0#0#0'.
    ''' </summary>
    Private Function functoret_rootswitchdet() As String
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim cmd2 As OleDbCommand
        Dim rd2 As OleDbDataReader
        Dim devname As String = ""
        Dim hello_time, forward_time, maxage As Integer
        Dim port_priority As Long
        Dim strret As String = ""
        cmd1 = New OleDbCommand("select devname from tempstp where rootswitch=yes", con)
        rd1 = cmd1.ExecuteReader()
        If rd1.HasRows Then
            rd1.Read()
            ' Only the first row flagged as root switch is used.
            devname = rd1.Item(0)
            cmd2 = New OleDbCommand("select hello_time,forward_time,max_age,switch_priority from stp_info where devname=?", con)
            cmd2.Parameters.AddWithValue("@devname", If(devname, ""))
            rd2 = cmd2.ExecuteReader

            If rd2.HasRows Then
                rd2.Read()
                hello_time = rd2.Item(0)
                forward_time = rd2.Item(1)
                maxage = rd2.Item(2)
                If hello_time = 0 Then
                    hello_time = 2
                End If
                If forward_time = 0 Then
                    forward_time = 15
                End If
                If maxage = 0 Then
                    maxage = 20
                End If
                port_priority = rd2.Item(3)
            Else
                hello_time = 2
                maxage = 20
                forward_time = 15
                port_priority = 32768
            End If
            rd2.Close()
        End If
        rd1.Close()
        strret = devname & "#" & hello_time & "#" & forward_time & "#" & maxage & "#" & port_priority
        functoret_rootswitchdet = strret
    End Function

    '' creating select desport statements

    Private Sub proctosel_desport()
        ' Rebuilds the port roles from scratch. Every link of the root switch is flagged
        ' designated through functo_retnexthopdevnames. Each link of each root neighbour then
        ' takes one of three paths: a link back to the root becomes that neighbour's root port, a
        ' link to another root neighbour is settled by insertupdatestptbl, and a link to any
        ' farther device goes to insertupdate_desportdet.
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim data1() As String
        Dim strrootswitch As String = ""
        Dim devind As Integer
        Dim brdgdev() As String
        Dim brdgdev_ind As Integer = 0
        Dim fnd As Boolean
        Dim tmpval As String = ""
        ' Clearing tempstp first keeps flags from an earlier run out of this election.
        cmd = New OleDbCommand("delete * from tempstp", con)
        cmd.ExecuteNonQuery()
        ' temptbl has to be rebuilt before the lookups below, because they read neighbours from
        ' temptbl and not from riptbl.
        remove_redundant_connection()

        strsql = functofind_rootswitch()
        ' The root name is taken only when the text splits into at least two '#' fields. Otherwise
        ' strrootswitch stays empty and no roles are written.
        data1 = Split(strsql, "#")

        If UBound(data1) > 0 Then
            strrootswitch = data1(0)
        End If

        devind = functofnddevid(strrootswitch)

        If strrootswitch = "" Then
        Else
            ReDim brdgdev(0)
            ' Besides returning the root's neighbour names, this call inserts the root's own port
            ' rows into tempstp.
            brdgdev = functo_retnexthopdevnames(devind, strrootswitch)
            ' The loop stops one short because the returned array ends in an unused slot.
            For a = 0 To UBound(brdgdev) - 1
                brdgdev_ind = functofnddevid(brdgdev(a))
                ' The device index is concatenated into the SQL text. Links whose neighbour is
                ' 'UA' are skipped here, as in the other temptbl queries.
                cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
                rd = cmd.ExecuteReader()
                While rd.Read()
                    fnd = False
                    tmpval = rd.Item(1)
                    If tmpval = strrootswitch Then
                        ' A neighbour's link that leads straight to the root is stored as that
                        ' neighbour's root port. The flag is written into the SQL text as the
                        ' literal True.
                        cmd = New OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                        cmd.Parameters.AddWithValue("@devname", If(brdgdev(a), ""))
                        cmd.Parameters.AddWithValue("@ports", rd.Item(0).ToString)
                        cmd.ExecuteNonQuery()
                    Else
                        ' For a link between two root neighbours, both ends are passed as
                        ' 'device#interface' so insertupdatestptbl can give the designated role to
                        ' the better switch.
                        For b = 0 To UBound(brdgdev) - 1
                            If tmpval = brdgdev(b) Then
                                Dim tmpdevs, tmpint As String
                                tmpdevs = brdgdev(a) & "#" & rd.Item(0)
                                tmpint = tmpval & "#" & rd.Item(2)
                                insertupdatestptbl(tmpdevs, tmpint)
                                fnd = True
                                Exit For
                            End If
                        Next

                        ' The neighbour lies beyond the root's neighbours, so the far device's own
                        ' links decide the roles. Its index is found by name.
                        If fnd = False Then
                            '' checking if  the device has desport information or not
                            brdgdev_ind = functofnddevid(rd.Item(1))
                            insertupdate_desportdet(brdgdev_ind, brdgdev(a), brdgdev, tmpval)
                        End If
                    End If
                End While
                rd.Close()
            Next
        End If
    End Sub

    '' checking if the device has desport information or not
    Private Sub insertupdate_desportdet(ByVal tmpdevind As Integer, ByVal tmpdevname1 As String, ByVal tmpdevname() As String, ByVal tmpnxthopdevname As String)
        ' Handles a link from root neighbour tmpdevname1 to a farther device whose index is
        ' tmpdevind. While reading the far device's temptbl rows, it gathers the switch priority
        ' and MAC of each of its neighbours that is also a root neighbour. It also stores
        ' tmpdevname1's end of the link as designated. The gathered lists then go to
        ' checkfor_priorityandmacaddress, which picks the far device's root port.
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim tmppriority() As Long
        Dim tmpmacaddr() As String
        Dim devicename As String = ""
        ' Both lists keep one unused trailing slot: 0 in the priority list and Nothing in the MAC
        ' list.
        ReDim tmppriority(0)
        ReDim tmpmacaddr(0)
        cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & tmpdevind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
        rd = cmd.ExecuteReader()
        While rd.Read()
            ' Only neighbours that are also root neighbours become candidates. Exit For makes each
            ' temptbl row add at most one entry.
            For b = 0 To UBound(tmpdevname) - 1
                If rd.Item(1) = tmpdevname(b) Then
                    tmppriority(UBound(tmppriority)) = findswitchpriority(rd.Item(1))
                    ReDim Preserve tmppriority(UBound(tmppriority) + 1)
                    tmpmacaddr(UBound(tmpmacaddr)) = functofndmacadd(rd.Item(1))
                    ReDim Preserve tmpmacaddr(UBound(tmpmacaddr) + 1)
                    Exit For
                End If
            Next
            ' The designated entry uses next_hop_intname, which is the interface on tmpdevname1's
            ' side of the link.
            If rd.Item(1) = tmpdevname1 Then
                cmd = New OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd.Parameters.AddWithValue("@devname", rd.Item(1).ToString)
                cmd.Parameters.AddWithValue("@ports", rd.Item(2).ToString)
                cmd.ExecuteNonQuery()
            End If
        End While
        rd.Close()
        '' find if the switch priority is zero shift it to next level priority
        checkfor_priorityandmacaddress(tmppriority, tmpmacaddr, tmpdevname1, tmpdevind, tmpnxthopdevname)

    End Sub

    ''' <summary>
    ''' Picks the far device's root port from the candidate lists. The lowest priority over the
    ''' filled slots wins; for example, 8192 and 4096 give 4096. If stp_info names tmpdevname1 for
    ''' that priority, the far device's link toward tmpdevname1, read from riptbl, is stored as its
    ''' root port. A lowest value of 0 or 32768 counts as undecided, and the lowest MAC string picks
    ''' the device instead, with the link read from temptbl.
    ''' </summary>
    Private Sub checkfor_priorityandmacaddress(ByVal tmppriority() As Long, ByVal tmpmacaddr() As String, ByVal tmpdevname1 As String, ByVal tmpdevind As Integer, ByVal tmpnxthopdevname As String)
        Dim inda As Integer = 0
        Dim tmpp As Long
        Dim mac_addr As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim dev_name As String = ""
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        ' Starting from element 0 means empty lists give 0, which leads into the MAC branch with a
        ' Nothing MAC.
        tmpp = tmppriority(0)
        For inda = 0 To UBound(tmppriority) - 1
            If tmppriority(inda) < tmpp Then
                tmpp = tmppriority(inda)
            End If
        Next
        ' A stored priority of 0 is handled like the default 32768, so these cases are decided by
        ' MAC address.
        If tmpp = 0 Or tmpp = 32768 Then
            tmpp = 32768
            mac_addr = tmpmacaddr(0)
            For inda = 0 To UBound(tmpmacaddr) - 1
                If tmpmacaddr(inda) < mac_addr Then
                    mac_addr = tmpmacaddr(inda)
                End If
            Next

            ' The winning MAC is mapped back to a device name, and only the first matching
            ' switch_macaddr row counts.
            cmd = New OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
            cmd.Parameters.AddWithValue("@mac_addr", If(mac_addr, ""))
            rd = cmd.ExecuteReader()
            If rd.HasRows Then
                rd.Read()
                If rd.Item(0) = tmpdevname1 Then
                    ' Only the first of the far device's links toward tmpdevname1 becomes its root
                    ' port.
                    cmd1 = New OleDbCommand("select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=" & tmpdevind, con)
                    cmd1.Parameters.AddWithValue("@next_hop_devname", If(tmpdevname1, ""))
                    rd1 = cmd1.ExecuteReader()
                    If rd1.HasRows Then
                        rd1.Read()
                        cmd = New OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                        cmd.Parameters.AddWithValue("@devname", If(tmpnxthopdevname, ""))
                        cmd.Parameters.AddWithValue("@ports", rd1.Item(0).ToString)
                        cmd.ExecuteNonQuery()
                    End If
                    rd1.Close()
                End If
            End If
            rd.Close()
        Else
            ' When several switches share the lowest priority, the device comes from whichever
            ' stp_info row functofinddevname reads first.
            dev_name = functofinddevname(tmpp)
            If dev_name = tmpdevname1 Then
                ' This branch reads the link from riptbl rather than from temptbl, so with
                ' parallel links the first riptbl row returned decides the port.
                cmd = New OleDbCommand("select int_name,next_hop_intname from " & riptbl & " where next_hop_devname=? and ref=" & tmpdevind, con)
                cmd.Parameters.AddWithValue("@next_hop_devname", If(tmpdevname1, ""))
                rd = cmd.ExecuteReader()
                If rd.HasRows Then
                    rd.Read()
                    cmd = New OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                    cmd.Parameters.AddWithValue("@devname", If(tmpnxthopdevname, ""))
                    cmd.Parameters.AddWithValue("@ports", rd.Item(0).ToString)
                    cmd.ExecuteNonQuery()
                End If
                rd.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds a device by switch priority. The first stp_info row with that value wins, and the
    ''' result is Nothing when no row has it. The number is concatenated into the SQL text.
    ''' </summary>
    Private Function functofinddevname(ByVal priority As Long) As String
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim dev_name As String
        strsql = "select devname from stp_info where switch_priority=" & priority
        cmd = New OleDbCommand(strsql, con)
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            dev_name = rd.Item(0)
        End If
        rd.Close()
        functofinddevname = dev_name
    End Function

    ''' <summary>
    ''' Returns a device's switch priority from stp_info, or 32768 when the device has no row.
    ''' </summary>
    Private Function findswitchpriority(ByVal tmpdevname As String) As Long
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim priority As Long
        strsql = "select switch_priority from stp_info where devname=?"
        cmd = New OleDbCommand(strsql, con)
        cmd.Parameters.AddWithValue("@devname", If(tmpdevname, ""))
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            priority = rd.Item(0)
            findswitchpriority = priority
        Else
            priority = 32768
            findswitchpriority = priority
        End If
        rd.Close()
    End Function


    ''' <summary>
    ''' Decides which end of a link between two root neighbours is designated. s1 and s2 are
    ''' 'device#interface' pairs, and the end whose switch has the lower priority wins; for example,
    ''' 'A#Gi0/1' at 4096 against 'B#Gi0/2' at 32768 flags A's Gi0/1. The same link is met again
    ''' from its other end, so the winner's row is deleted before the insert to keep one row per
    ''' port.
    ''' </summary>
    Private Sub insertupdatestptbl(ByVal s1 As String, ByVal s2 As String)
        Dim strdata1, strdata2 As String
        Dim data1, data2 As String()
        Dim lan1, lan2 As String
        strdata1 = s1
        strdata2 = s2

        data1 = Split(strdata1, "#")
        data2 = Split(strdata2, "#")

        Dim dev1, dev2 As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim swpriority1, swpriority2 As Long
        Dim macaddr1, macaddr2 As String
        ' Each string must contain a '#', or reading element 1 fails.
        dev1 = data1(0)
        lan1 = data1(1)
        dev2 = data2(0)
        lan2 = data2(1)

        cmd = New OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("@devname", dev1)
        rd = cmd.ExecuteReader()
        ' A device without an stp_info row keeps priority 0 here, which beats any stored nonzero
        ' priority.
        If rd.HasRows Then
            rd.Read()
            swpriority1 = rd.Item(0)
        End If
        rd.Close()

        cmd = New OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("@devname", dev2)
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            swpriority2 = rd.Item(0)
        End If
        rd.Close()

        If swpriority1 < swpriority2 Then
            cmd = New OleDbCommand("delete from tempstp where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("@devname", dev1)
            cmd.Parameters.AddWithValue("@ports", lan1)
            cmd.ExecuteNonQuery()
            cmd = New OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
            cmd.Parameters.AddWithValue("@devname", dev1)
            cmd.Parameters.AddWithValue("@ports", lan1)
            cmd.ExecuteNonQuery()
        ElseIf swpriority2 < swpriority1 Then
            cmd = New OleDbCommand("delete from tempstp where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("@devname", dev2)
            cmd.Parameters.AddWithValue("@ports", lan2)
            cmd.ExecuteNonQuery()
            cmd = New OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
            cmd.Parameters.AddWithValue("@devname", dev2)
            cmd.Parameters.AddWithValue("@ports", lan2)
            cmd.ExecuteNonQuery()
        ElseIf swpriority1 = swpriority2 Then
            macaddr1 = functofndmacadd(dev1)
            macaddr2 = functofndmacadd(dev2)

            ' On equal priorities the MACs are compared as strings. When dev1's MAC is not lower,
            ' including a tie, the Else branch gives the role to dev2.
            If macaddr1 < macaddr2 Then
                cmd = New OleDbCommand("delete from tempstp where devname=? and ports=?", con)
                cmd.Parameters.AddWithValue("@devname", dev1)
                cmd.Parameters.AddWithValue("@ports", lan1)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd.Parameters.AddWithValue("@devname", dev1)
                cmd.Parameters.AddWithValue("@ports", lan1)
                cmd.ExecuteNonQuery()
            Else
                cmd = New OleDbCommand("delete from tempstp where devname=? and ports=?", con)
                cmd.Parameters.AddWithValue("@devname", dev2)
                cmd.Parameters.AddWithValue("@ports", lan2)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd.Parameters.AddWithValue("@devname", dev2)
                cmd.Parameters.AddWithValue("@ports", lan2)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns a device's MAC address from the first switch_macaddr row, or Nothing when there is
    ''' no row.
    ''' </summary>
    Private Function functofndmacadd(ByVal tmpdevname As String) As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim macaddr As String
        cmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
        cmd.Parameters.AddWithValue("@dev_name", If(tmpdevname, ""))
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            macaddr = rd.Item(0)
        End If
        rd.Close()
        functofndmacadd = macaddr
    End Function

    ''' <summary>
    ''' Lists the root switch's neighbours from temptbl and stores the root's interface on each link
    ''' in tempstp as both root switch and designated port. The returned array has one name per row
    ''' plus the unused trailing slot.
    ''' </summary>
    Private Function functo_retnexthopdevnames(ByVal brdgdev_ind As Integer, ByVal brdgdevname As String) As String()
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim devnames(0) As String
        cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA'", con)
        rd = cmd.ExecuteReader()
        While rd.Read
            devnames(UBound(devnames)) = rd.Item(1)
            cmd = New OleDbCommand("insert into tempstp(rootswitch,devname,ports,desport) values(" & True & ",?,?," & True & ")", con)
            cmd.Parameters.AddWithValue("@devname", If(brdgdevname, ""))
            cmd.Parameters.AddWithValue("@ports", rd.Item(0).ToString)
            cmd.ExecuteNonQuery()
            ReDim Preserve devnames(UBound(devnames) + 1)
        End While
        rd.Close()
        functo_retnexthopdevnames = devnames
    End Function


    ''' <summary>
    ''' Rebuilds temptbl from riptbl so each device keeps a single row per neighbour. Devices come
    ''' from stp_info in devnum order, and their riptbl rows are matched by ref. The first link to a
    ''' neighbour is copied as it is. When a later link to the same neighbour appears, the stored
    ''' rows for that neighbour are deleted and replaced by one row built from
    ''' functofinddevandintname. The first '#' field of its answer becomes next_hop_intname and the
    ''' second becomes int_name.
    ''' </summary>
    Private Sub remove_redundant_connection()
        '' find correct connection
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim sarr(), tmparr() As String
        Dim tmpval1 As String

        Dim ind As Integer

        Dim fnd As Boolean
        cmd = New OleDbCommand("delete * from temptbl", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("select devnum,devname from stp_info order by devnum,devname", con)
        rd = cmd.ExecuteReader
        While rd.Read
            strsql = "select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & rd.Item(0) & " and next_hop_devname<>'UA'"
            cmd1 = New OleDbCommand(strsql, con)
            rd1 = cmd1.ExecuteReader
            ' sarr holds the neighbour names already seen for this device, and its last slot is
            ' the one about to be filled.
            ReDim sarr(0)
            While rd1.Read
                fnd = False
                For ind = 0 To UBound(sarr) - 1
                    fnd = False
                    If UBound(sarr) > 0 Then
                        If rd1.Item(1) = sarr(ind) Then
                            tmpval1 = functofinddevandintname(rd1.Item(1), rd.Item(1))
                            tmparr = Split(tmpval1, "#")
                            strsql = "delete from temptbl where next_hop_devname=? and ref=" & rd.Item(0)
                            cmd = New OleDbCommand(strsql, con)
                            cmd.Parameters.AddWithValue("@next_hop_devname", rd1.Item(1).ToString)
                            cmd.ExecuteNonQuery()
                            strsql = "insert into temptbl(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?," & rd.Item(0) & ")"
                            cmd = New OleDbCommand(strsql, con)
                            cmd.Parameters.AddWithValue("@int_name", tmparr(1))
                            cmd.Parameters.AddWithValue("@next_hop_devname", rd1.Item(1).ToString)
                            cmd.Parameters.AddWithValue("@next_hop_intname", tmparr(0))
                            cmd.ExecuteNonQuery()
                            fnd = True
                            Exit For
                        End If
                    End If
                Next

                ' The name is stored even when it is a repeat, so a third link to the same
                ' neighbour is also caught.
                sarr(UBound(sarr)) = rd1.Item(1)
                If fnd = False Then
                    strsql = "insert into temptbl(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?," & rd.Item(0) & ")"
                    cmd = New OleDbCommand(strsql, con)
                    cmd.Parameters.AddWithValue("@int_name", rd1.Item(0).ToString)
                    cmd.Parameters.AddWithValue("@next_hop_devname", rd1.Item(1).ToString)
                    cmd.Parameters.AddWithValue("@next_hop_intname", rd1.Item(2).ToString)
                    cmd.ExecuteNonQuery()
                End If
                ReDim Preserve sarr(UBound(sarr) + 1)

            End While
            rd1.Close()

        End While
        rd.Close()
    End Sub

    ''' <summary>
    ''' Picks the interface between device tmpdevind and devname1 by port priority. Each riptbl link
    ''' from tmpdevind toward devname1 adds the priority of that interface name on devname, or 128
    ''' when there is none. When the lowest priority occurs more than once,
    ''' functoret_switchinterface chooses the interface; otherwise functoret_switchinterface1 uses
    ''' that single lowest value. For example, 128, 64, 64 leave fnd True, while 128, 128, 64 leave
    ''' it False.
    ''' </summary>
    Private Function checkfor_switchpriority(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim priority(0) As Long
        Dim smallpriority As Long
        Dim fnd As Boolean = False
        Dim tmpint As String
        strsql = "select int_name from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?"
        cmd = New OleDbCommand(strsql, con)
        cmd.Parameters.AddWithValue("@next_hop_devname", If(devname1, ""))
        rd = cmd.ExecuteReader()
        While rd.Read()
            '' retriving the function with respect to device 
            strsql = "select port_priority from stp_portinfo where ports=? and devname=?"
            cmd1 = New OleDbCommand(strsql, con)
            cmd1.Parameters.AddWithValue("@ports", rd.Item(0).ToString)
            cmd1.Parameters.AddWithValue("@devname", If(devname, ""))
            rd1 = cmd1.ExecuteReader()
            If rd1.HasRows Then
                rd1.Read()
                priority(UBound(priority)) = rd1.Item(0)
                ReDim Preserve priority(UBound(priority) + 1)
            Else
                priority(UBound(priority)) = 128
                ReDim Preserve priority(UBound(priority) + 1)
            End If
            rd1.Close()
        End While
        rd.Close()
        ' With no links, the only element is the trailing 0, which becomes the lowest value. With
        ' one link the loop does not run and fnd stays False.
        smallpriority = priority(0)

        For a = 1 To UBound(priority) - 1
            ' StrComp compares the two numbers as text, which for whole numbers matches only when
            ' they are equal.
            If StrComp(smallpriority, priority(a), vbTextCompare) = 0 Then
                smallpriority = priority(a)
                fnd = True
            ElseIf priority(a) < smallpriority Then
                smallpriority = priority(a)
                fnd = False
            End If
        Next
        If fnd = True Then
            tmpint = functoret_switchinterface(devname, devname1, tmpdevind)
        Else
            tmpint = functoret_switchinterface1(devname, devname1, tmpdevind, smallpriority)
        End If
        Return tmpint
    End Function

    ''' <summary>
    ''' Mirrors checkfor_switchpriority. The links of tmpdevind toward devname are read, priorities
    ''' come from devname1, and the interface helpers are called with the two names swapped.
    ''' </summary>
    Private Function checkfor_switchpriority1(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim priority(0) As Long
        Dim smallpriority As Long
        Dim fnd As Boolean = False
        Dim tmpint As String
        strsql = "select int_name from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?"
        cmd = New OleDbCommand(strsql, con)
        cmd.Parameters.AddWithValue("@next_hop_devname", If(devname, ""))
        rd = cmd.ExecuteReader()
        While rd.Read()
            '' retriving the function with respect to device 
            strsql = "select port_priority from stp_portinfo where ports=? and devname=?"
            cmd1 = New OleDbCommand(strsql, con)
            cmd1.Parameters.AddWithValue("@ports", rd.Item(0).ToString)
            cmd1.Parameters.AddWithValue("@devname", If(devname1, ""))
            rd1 = cmd1.ExecuteReader()
            If rd1.HasRows Then
                rd1.Read()
                priority(UBound(priority)) = rd1.Item(0)
                ReDim Preserve priority(UBound(priority) + 1)
            Else
                priority(UBound(priority)) = 128
                ReDim Preserve priority(UBound(priority) + 1)
            End If
            rd1.Close()
        End While
        rd.Close()
        smallpriority = priority(0)

        For a = 1 To UBound(priority) - 1
            If StrComp(smallpriority, priority(a), vbTextCompare) = 0 Then
                smallpriority = priority(a)
                fnd = True
            ElseIf priority(a) < smallpriority Then
                smallpriority = priority(a)
                fnd = False
            End If
        Next
        If fnd = True Then
            tmpint = functoret_switchinterface(devname1, devname, tmpdevind)
        Else
            tmpint = functoret_switchinterface1(devname1, devname, tmpdevind, smallpriority)
        End If
        ' Swapping the fields turns 'port#nexthop' into 'nexthop#port', so callers get the same
        ' field order as from checkfor_switchpriority.
        Return Split(tmpint, "#")(1) & "#" & Split(tmpint, "#")(0)
    End Function
    ''' <summary>
    ''' Builds a '#'-joined pair. The first part is the first port of devname whose stp_portinfo
    ''' priority equals smallpriority. The second is the next_hop_intname that riptbl lists for
    ''' device tmpdevind toward devname1 on an interface with that same name. Each part is empty
    ''' when its lookup finds no row, so two misses give '#'.
    ''' </summary>
    Private Function functoret_switchinterface1(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer, ByVal smallpriority As Long) As String
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim ports As String = ""
        Dim nexthopintname As String = ""

        strsql = "select ports from stp_portinfo where devname=?" & " and port_priority=" & smallpriority
        cmd = New OleDbCommand(strsql, con)
        cmd.Parameters.AddWithValue("@devname", If(devname, ""))
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            ports = rd.Item(0)
        End If
        rd.Close()
        strsql = "select next_hop_intname from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=? and int_name=?"
        cmd = New OleDbCommand(strsql, con)
        cmd.Parameters.AddWithValue("@next_hop_devname", If(devname1, ""))
        cmd.Parameters.AddWithValue("@int_name", If(ports, ""))
        rd = cmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            nexthopintname = rd.Item(0)
        End If
        rd.Close()
        functoret_switchinterface1 = ports & "#" & nexthopintname
    End Function
End Module
