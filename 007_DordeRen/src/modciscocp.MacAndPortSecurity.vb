' Handles simulated router and switch configuration commands by writing their effects into
' database tables through OLE DB. It covers interface IP and MAC assignment (copied to several
' routing-protocol tables and to the connected neighbour), frame-relay maps, switch port-security
' settings, static MAC entries, write commands and stub areas. Every query is built by paramcmd on
' the shared connection con, with table names taken from module-level variables. Most routines
' also read module-level command state set elsewhere (deviceused, int_port, scmds, prompt,
' subint_num, query_rec) and report messages by assigning response.
Imports System.Data.OleDb
Partial Module modciscocp
    ''' <summary>
    ''' OLE DB text commands bind parameters by position, not by name, so every parameter is named
    ''' "?" and the values must be passed in the same order as the "?" placeholders appear in
    ''' sqltext.
    ''' </summary>
    Private Function paramcmd(sqltext As String, ParamArray values() As Object) As OleDbCommand
        Dim cmd As New OleDbCommand(sqltext, con)
        For Each value As Object In values
            ' A Nothing value is bound as an empty string, so no parameter is ever left without a
            ' value.
            cmd.Parameters.AddWithValue("?", If(value, CObj("")))
        Next
        Return cmd
    End Function
    ''' <summary>
    ''' Returns column 0 of the first rdevtble row whose dev_name matches; when no row matches,
    ''' devnumrt keeps its default, so the result is 0.
    ''' </summary>
    Private Function functoret_devnumfrom_routdevtable(rout_dev As String) As Integer
        Dim sqlret As OleDbCommand = paramcmd("SELECT * from " & rdevtble + " where dev_name = ? ", rout_dev)
        Dim sqlretcmdmode As OleDbDataReader
        Dim devnumrt As Integer
        sqlretcmdmode = sqlret.ExecuteReader()
        If sqlretcmdmode.HasRows Then

            sqlretcmdmode.Read()
            devnumrt = sqlretcmdmode(0)

        End If
        sqlretcmdmode.Close()
        Return devnumrt
    End Function

    ''' <summary>
    ''' Stores the new address on the interface and then spreads it: router, OSI, EIGRP and BGP
    ''' interface rows, an ARP row, the device_id, and finally the next-hop fields on the connected
    ''' neighbour's interface. Every table is keyed by int_type plus the device number looked up
    ''' first.
    ''' </summary>
    Public Sub rout_ipadd(rout_ip As String, rout_mask As String, rout_dev As String, int_type As String)
        Dim cmdtext As String
        Dim intno_connect As Integer
        Dim ifacetype2 As String
        Dim routmacadd As String
        Dim osipadd() As String
        Dim macadd2 As String
        Dim macadd1 As String
        Dim sqlreader As OleDbDataReader
        Dim next_hop_ipadd As String
        Dim eiipfadd As String
        Dim len1, len2 As Integer
        Dim nexthopintname As String = ""
        Dim macadd3 As String = ""

        ' This number is concatenated as ref into every statement below. If rout_dev is unknown it
        ' is 0, so the updates only touch rows whose ref is 0.
        intno_connect = functoret_devnumfrom_routdevtable(rout_dev)


        ' The fixed prefix plus the four random characters from CreateMacAddr give a value such as
        ' "00A0.c914.c4e1".
        routmacadd = "00A0.c914."
        routmacadd = routmacadd + CreateMacAddr()

        cmdtext = "UPDATE " & riptbl & " SET  ip  = ? ,mask  = ?,mac_addr =? where int_name = ?" & _
               " and ref = " & intno_connect

        ' Parameter order ip, mask, MAC, interface name matches the four "?" in the UPDATE text.
        Dim routips As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, routmacadd, int_type)
        routips.ExecuteNonQuery()
        ' A new ARP row is inserted on every call; existing rows for the same interface are not
        ' checked or replaced.
        Dim arpupdate As OleDbCommand = paramcmd("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & intno_connect & ")", int_type, rout_ip, routmacadd)
        arpupdate.ExecuteNonQuery()
        cmdtext = "UPDATE " & osiptbl & " SET  ip  = ? ,mask  = ? where int_name = ?" & _
               " and ref = " & intno_connect
        Dim ositips As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, int_type)
        ositips.ExecuteNonQuery()
        cmdtext = "UPDATE " & eiiptbl & " SET  ip  = ? ,mask  = ? where int_name = ?" & _
              " and ref = " & intno_connect
        Dim eiiptblcmd As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, int_type)

        eiiptblcmd.ExecuteNonQuery()
        Dim bgpiptble As OleDbCommand = paramcmd("update " & bgpiptbl & " set ip_add=?,mask_add=? where int_name=? and ref=" & intno_connect, rout_ip, rout_mask, int_type)
        bgpiptble.ExecuteNonQuery()

        ' The current device_id is read for deviceused, while the update further down writes to
        ' the row of rout_dev's device number.
        Dim sqlrouterid As OleDbCommand = paramcmd("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", deviceused)
        Dim ipchangeval As Double
        Dim ipchangeval2 As String
        Dim routeripid() As String
        Dim routeripid2() As String
        Dim tmpip As String
        sqlreader = sqlrouterid.ExecuteReader()
        tmpip = rout_ip
        If sqlreader.HasRows Then
            sqlreader.Read()

            routeripid = Split(tmpip, ".")
            routeripid2 = Split(sqlreader(0), ".")

            ' The comparison only runs when both values split into exactly four parts. Otherwise,
            ' or when no row was found, the new rout_ip is written as device_id.
            If UBound(routeripid) = 3 And UBound(routeripid2) = 3 Then
                ipchangeval = CDbl(routeripid(0))
                ipchangeval2 = routeripid2(0)
                For j As Integer = 1 To 3
                    ipchangeval = CDbl(CStr(ipchangeval) + routeripid(j).PadLeft(3, "0"c))
                    ipchangeval2 = ipchangeval2 + routeripid2(j).PadLeft(3, "0"c)
                Next j
                ' ipchangeval2 is a String, so it is converted to a number for this comparison.
                If ipchangeval < ipchangeval2 Then
                    tmpip = sqlreader(0)
                End If

            End If
        End If
        sqlreader.Close()
        Dim osdevtbl As OleDbCommand = paramcmd("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & intno_connect, tmpip)
        osdevtbl.ExecuteNonQuery()
        ' Column 5 of the interface row holds the connected device's name and column 6 its
        ' interface name; the latter is used below as int_name on that device.
        Dim sqlrecnextip As OleDbCommand = paramcmd("SELECT * from " & riptbl & " where int_name = ? and ref = " & intno_connect & "   ", int_type)
        sqlreader = sqlrecnextip.ExecuteReader()
        If sqlreader.HasRows Then
            sqlreader.Read()
            nexthopintname = sqlreader(5)
            macadd3 = sqlreader(6)

        End If
        sqlreader.Close()
        ' An empty or "UA" device name means nothing is connected, so no neighbour rows are
        ' touched.
        If nexthopintname <> "" And nexthopintname <> "UA" Then
            Dim sqlconnect As OleDbCommand = paramcmd("SELECT * from " & rdevtble + " where dev_name = ? ", nexthopintname)
            'applying current router devno as next hop dev no for OSI,BGP & EIGRP
            sqlreader = sqlconnect.ExecuteReader()
            sqlreader.Read()
            ' intno_connect is reused for the neighbour's device number, so the next-hop updates
            ' target the neighbour's rows rather than this router's.
            intno_connect = sqlreader(0)


            ''''Updating next_hop_ip for other connected devices - start'''
            If macadd3 <> "" And macadd3 <> "UA" Then
                ' The neighbour's interface gets this router's new ip and mask as its next hop, in
                ' each of the four interface tables.
                cmdtext = "UPDATE " & riptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ?" & _
            " and ref = " & intno_connect

                Dim routips1 As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, macadd3)
                routips1.ExecuteNonQuery()


                cmdtext = "UPDATE " & osiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ?" & _
               " and ref = " & intno_connect

                Dim ositips1 As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, macadd3)
                ositips1.ExecuteNonQuery()


                cmdtext = "UPDATE " & eiiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ?" & _
               " and ref = " & intno_connect
                Dim eiiptbl1 As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, macadd3)
                eiiptbl1.ExecuteNonQuery()
                cmdtext = "UPDATE " & bgpiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ?" & _
               " and ref = " & intno_connect
                Dim bgpiptbl1 As OleDbCommand = paramcmd(cmdtext, rout_ip, rout_mask, macadd3)
                bgpiptbl1.ExecuteNonQuery()
            End If
            ''''Updating next_hop_ip for other connected devices - end'''

            sqlreader.Close()
        End If

        ' Writes rout_ip into the last slot and then grows the array by one, so an empty slot
        ' always stays at the end. For example, with UBound 0 the IP goes to index 0 and UBound
        ' becomes 1. ipaddarr must already be dimensioned before the first call.
        len1 = UBound(ipaddarr)
        ipaddarr(len1) = rout_ip
        ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)

    End Sub
    ''' <summary>
    ''' The scaled Rnd value taken Mod 6 and floored gives 0–5; adding 97 turns it into a lowercase
    ''' letter from "a" to "f".
    ''' </summary>
    Public Function AtoF() As String
        Dim Rand As String
        Rand = Chr(97 + Int(Rnd() * 862150000 Mod 6))
        AtoF = Rand
    End Function
    ''' <summary>
    ''' The same scheme with Mod 10 and base 48 gives a digit character from "0" to "9".
    ''' </summary>
    Public Function zerotoNine() As String
        Dim Rand As String
        Rand = Chr(48 + Int(Rnd() * 862150000 Mod 10))
        zerotoNine = Rand
    End Function
    ''' <summary>
    ''' Randomize reseeds the generator from the system timer. Two letter-digit pairs then give four
    ''' characters such as "b7e2".
    ''' </summary>
    Public Function CreateMacAddr() As String
        Dim Temp As String = ""
        Randomize()
        For i As Integer = 0 To 1
            Temp = Temp + AtoF() & zerotoNine()
        Next i
        CreateMacAddr = Temp
    End Function
    ''' <summary>
    ''' Token 2 of the command is stored as protocol_name, token 3 as dest_ipadd and token 4 as the
    ''' DLCI. The token count decides the broadcast flag and frame_type, and the optional words are
    ''' read from scmds. In subinterface mode the existing map row for subint_num is updated; in
    ''' interface mode a new row is inserted, unless the DLCI is already used.
    ''' </summary>
    Private Sub frame_map_insert(frame_query As String)
        ' frint0 becomes the int_index of deviceused's interface_type; if no row matches it stays
        ' 0.
        Dim sqlretint0 As OleDbCommand = paramcmd("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", deviceused, interface_type)
        Dim frint0 As Integer
        Dim dlciarrstr() As String
        Dim dlcinum As Integer
        Dim dlciein0str2 As Integer
        Dim sqlreader As OleDbDataReader
        sqlreader = sqlretint0.ExecuteReader()
        If sqlreader.HasRows Then

            sqlreader.Read()
            frint0 = sqlreader(1)

        End If
        sqlreader.Close()

        dlciarrstr = Split(frame_query, " ")
        dlciein0str2 = UBound(dlciarrstr)
        ' The command needs at least five tokens, and the fifth is converted to Integer. A
        ' non-numeric DLCI makes that conversion throw.
        dlcinum = dlciarrstr(4)
        If prompt = "(config-subif)#" Then

            If subint_num = "" Then
                response = "Please create the suninterface fiirst"
            Else
                ' Four, five or seven tokens are handled. With four, broadcast is 0 and frame_type
                ' is "NA". With a sixth word "broadcast", broadcast becomes 1; any other sixth
                ' word is stored as frame_type with broadcast 0. With seven tokens, broadcast is 1
                ' and the seventh word is the frame_type.
                If dlciein0str2 = 4 Then

                    Dim fr_insert As OleDbCommand = paramcmd("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlcinum & "',broadcast = 0 ,frame_type = 'NA' where ref = " & frint0 & " and subint_num = ?", dlciarrstr(2), dlciarrstr(3), subint_num)
                    fr_insert.ExecuteNonQuery()
                ElseIf dlciein0str2 = 5 Then
                    If scmds(5) = "broadcast" Then
                        Dim fr_insert As OleDbCommand = paramcmd("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlcinum & "',broadcast = 1 ,frame_type = 'NA' where ref = " & frint0 & " and subint_num = ?", dlciarrstr(2), dlciarrstr(3), subint_num)
                        fr_insert.ExecuteNonQuery()
                    Else
                        Dim fr_insert As OleDbCommand = paramcmd("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlcinum & "',broadcast = 0 ,frame_type = ? where ref = " & frint0 & " and subint_num = ?", dlciarrstr(2), dlciarrstr(3), scmds(5), subint_num)
                        fr_insert.ExecuteNonQuery()
                    End If
                ElseIf dlciein0str2 = 6 Then
                    Dim fr_insert As OleDbCommand = paramcmd("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlcinum & "',broadcast = 1 ,frame_type = ? where ref = " & frint0 & " and subint_num = ? ", dlciarrstr(2), dlciarrstr(3), scmds(6), subint_num)
                    fr_insert.ExecuteNonQuery()

                End If

            End If
        ElseIf prompt = "(config-if)#" Then

            ' Lists every DLCI already mapped on this device's interface, here found through
            ' ifacetype, so a duplicate can be rejected before anything is written.
            Dim sqllistdlci As OleDbCommand = paramcmd("SELECT " & frmaptble & ".dlci_num FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", deviceused, ifacetype)
            sqlreader = sqllistdlci.ExecuteReader()
            While sqlreader.Read

                If sqlreader(0) = dlcinum Then
                    response = "This DLCI number has been assigned,Please choose another DLCI number"
                    sqlreader.Close()
                    ' The table is left unchanged when a duplicate DLCI is found; only response is
                    ' set.
                    Exit Sub
                End If
            End While
            sqlreader.Close()
            If dlciein0str2 = 4 Then


                ' A map created at interface level has no subinterface, so subint_num is -1 and
                ' subint_ip and subint_mask are "NA".
                Dim fr_insert As OleDbCommand = paramcmd("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & dlcinum & "',0,'NA','" & frint0 & "')", dlciarrstr(2), dlciarrstr(3))
                fr_insert.ExecuteNonQuery()


            ElseIf dlciein0str2 = 5 Then
                If scmds(5) = "broadcast" Then


                    Dim fr_insert As OleDbCommand = paramcmd("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & dlcinum & "',1,'NA','" & frint0 & "')", dlciarrstr(2), dlciarrstr(3))
                    fr_insert.ExecuteNonQuery()

                Else
                    Dim fr_insert As OleDbCommand = paramcmd("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & dlcinum & "',0,?,'" & frint0 & "')", dlciarrstr(2), dlciarrstr(3), scmds(5))
                    fr_insert.ExecuteNonQuery()


                End If
            ElseIf dlciein0str2 = 6 Then

                Dim fr_insert As OleDbCommand = paramcmd("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & dlcinum & "',1,?,'" & frint0 & "')", dlciarrstr(2), dlciarrstr(3), scmds(6))
                fr_insert.ExecuteNonQuery()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each recognised "switchport port-security" form writes one column of the port_security row
    ''' keyed by this switch's number and int_port. A row is inserted if none exists yet, otherwise
    ''' the existing row is updated. Forms that match no branch do nothing.
    ''' </summary>
    Public Sub portsec_mac_add(maccmd As String)

        Dim cmdtext As String
        Dim devind As Integer
        Dim shintport As String
        Dim maccmdarr() As String
        devind = functoret_switchdevind()
        maccmdarr = Split(maccmd, " ")
        shintport = int_port
        ' "switchport port-security" with exactly two tokens only turns the feature on.
        If maccmdarr(0) = "switchport" And maccmdarr(1) = "port-security" And UBound(maccmdarr) = 1 Then
            If check_portsecuritydetails_exists(devind) = False Then


                ' CStr(True) places the literal text True into the SQL, while the port is bound as
                ' the only parameter.
                cmdtext = "INSERT INTO port_security (port,port_security,ref) VALUES (?," & CStr(True) & "," & CStr(devind) & ")"
                Dim insertvmacaddr2 As OleDbCommand
                insertvmacaddr2 = paramcmd(cmdtext, shintport)
                insertvmacaddr2.ExecuteNonQuery()


            Else
                ' port is set to its own value, so this statement only changes port_security.
                ' shintport is passed twice, once for SET and once for WHERE.
                cmdtext = "update port_security set port=?,port_security=True where ref=" & devind & " and port=?"
                Dim updateportsecuritydetails As OleDbCommand
                updateportsecuritydetails = paramcmd(cmdtext, shintport, shintport)
                updateportsecuritydetails.ExecuteNonQuery()

            End If
        ElseIf maccmdarr(0) = "switchport" And maccmdarr(1) = "port-security" And maccmdarr(2) = "violation" And UBound(maccmdarr) = 3 Then


            If check_portsecuritydetails_exists(devind) = False Then
                ' The fourth token is stored as given; for example, "switchport port-security
                ' violation shutdown" stores "shutdown".
                cmdtext = "INSERT INTO port_security (port,violation_mode,ref) VALUES (?,?," & devind & ")"
                Dim insertvmacaddr2 As OleDbCommand
                insertvmacaddr2 = paramcmd(cmdtext, shintport, maccmdarr(3))
                insertvmacaddr2.ExecuteNonQuery()

            Else
                cmdtext = "update port_security set port=?,violation_mode=? where ref=" & devind & " and port=?"
                Dim updateportsecuritydetails As OleDbCommand
                updateportsecuritydetails = paramcmd(cmdtext, shintport, maccmdarr(3), shintport)
                updateportsecuritydetails.ExecuteNonQuery()

            End If

        ElseIf maccmdarr(0) = "switchport" And maccmdarr(1) = "port-security" And maccmdarr(2) = "mac-address" And UBound(maccmdarr) = 3 Then


            If check_portsecuritydetails_exists(devind) = False Then
                ' With four tokens, the fourth is stored as the allowed MAC address. The
                ' five-token "sticky" form is handled in a later branch.
                cmdtext = "INSERT INTO port_security (port,mac_addr,ref) VALUES (?,?," & devind & ")"
                Dim insertvmacaddr2 As OleDbCommand
                insertvmacaddr2 = paramcmd(cmdtext, shintport, maccmdarr(3))
                insertvmacaddr2.ExecuteNonQuery()

            Else
                cmdtext = "update port_security set port=?,mac_addr=? where ref=" & devind & " and port=?"
                Dim updateportsecuritydetails As OleDbCommand
                updateportsecuritydetails = paramcmd(cmdtext, shintport, maccmdarr(3), shintport)
                updateportsecuritydetails.ExecuteNonQuery()
            End If
        ElseIf maccmdarr(0) = "switchport" And maccmdarr(1) = "port-security" And maccmdarr(2) = "maximum" And UBound(maccmdarr) = 3 Then


            If check_portsecuritydetails_exists(devind) = False Then
                ' The maximum count is stored as the raw token text, with no numeric check.
                cmdtext = "INSERT INTO port_security (port,max_macaddr,ref) VALUES (?,?," & devind & ")"
                Dim insertvmacaddr2 As OleDbCommand
                insertvmacaddr2 = paramcmd(cmdtext, shintport, maccmdarr(3))
                insertvmacaddr2.ExecuteNonQuery()

            Else
                cmdtext = "update port_security set port=?,max_macaddr=? where ref=" & devind & " and port=?"
                Dim updateportsecuritydetails As OleDbCommand
                updateportsecuritydetails = paramcmd(cmdtext, shintport, maccmdarr(3), shintport)
                updateportsecuritydetails.ExecuteNonQuery()

            End If
        ElseIf maccmdarr(0) = "switchport" And maccmdarr(1) = "port-security" And maccmdarr(2) = "mac-address" And UBound(maccmdarr) = 4 AndAlso maccmdarr(3) = "sticky" Then


            If check_portsecuritydetails_exists(devind) = False Then
                ' For "switchport port-security mac-address sticky X", the fifth token X is stored
                ' in sticky_macaddr.
                cmdtext = "INSERT INTO port_security (port,sticky_macaddr,ref) VALUES (?,?," & devind & ")"
                Dim insertvmacaddr2 As OleDbCommand
                insertvmacaddr2 = paramcmd(cmdtext, shintport, maccmdarr(4))
                insertvmacaddr2.ExecuteNonQuery()

            Else
                cmdtext = "update port_security set port=?,sticky_macaddr=? where ref=" & devind & " and port=?"
                Dim updateportsecuritydetails As OleDbCommand
                updateportsecuritydetails = paramcmd(cmdtext, shintport, maccmdarr(4), shintport)
                updateportsecuritydetails.ExecuteNonQuery()

            End If
        ElseIf maccmdarr(0) = "switchport" And maccmdarr(1) = "port-security" And maccmdarr(2) = "aging" And UBound(maccmdarr) = 4 AndAlso maccmdarr(3) = "time" Then


            If check_portsecuritydetails_exists(devind) = False Then
                ' For "switchport port-security aging time 10", the value "10" is stored in
                ' aging_time.
                cmdtext = "INSERT INTO port_security (port,aging_time,ref) VALUES (?,?," & devind & ")"
                Dim insertvmacaddr2 As OleDbCommand
                insertvmacaddr2 = paramcmd(cmdtext, shintport, maccmdarr(4))
                insertvmacaddr2.ExecuteNonQuery()
            Else
                cmdtext = "update port_security set port=?,aging_time =? where ref=" & devind & " and port=?"
                Dim updateportsecuritydetails As OleDbCommand
                updateportsecuritydetails = paramcmd(cmdtext, shintport, maccmdarr(4), shintport)
                updateportsecuritydetails.ExecuteNonQuery()
            End If

        End If


    End Sub
    Private Function check_portsecuritydetails_exists(ByVal intdevnum As Integer) As Boolean
        ' Uses the module-level int_port, the same port that portsec_mac_add writes, so the
        ' existence check and the following insert or update refer to the same row.
        Dim sqlretportsecdetails As OleDbCommand = paramcmd("select * from port_security where ref=" & CStr(intdevnum) & " and port =?", int_port)
        Dim sqlretportsecdetailscmdmode As OleDbDataReader
        sqlretportsecdetailscmdmode = sqlretportsecdetails.ExecuteReader()
        If sqlretportsecdetailscmdmode.HasRows Then
            check_portsecuritydetails_exists = True
        Else
            check_portsecuritydetails_exists = False
        End If
        sqlretportsecdetailscmdmode.Close()
    End Function

    ''' <summary>
    ''' Reads fixed token positions: 2 is the MAC, 4 the VLAN and 7 the port, so at least eight
    ''' tokens are needed. The VLAN is converted to Integer before being concatenated, so a
    ''' non-numeric VLAN throws before any SQL runs.
    ''' </summary>
    Private Sub mac_add(maccmd As String)
        Dim macarr() As String
        Dim macstr As String
        Dim vlanstr As Integer
        Dim portstr As String
        macarr = Split(maccmd, " ")
        macstr = macarr(2)
        vlanstr = macarr(4)
        portstr = macarr(7)
        Dim insertvmacaddr As OleDbCommand = paramcmd("INSERT INTO mac_addr (vla_num,mac_addr,type,ports) VALUES (" & vlanstr & ", ?,'static',?)", macstr, portstr)
        insertvmacaddr.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Dispatches on the second word of the write command: erase, memory or terminal. Any other
    ''' word does nothing.
    ''' </summary>
    Private Sub condfor_writecommand()
        If scmds(1) = "erase" Then
            fnerase("startup-config")
        ElseIf scmds(1) = "memory" Then
            ' device_cat is set before fncopy is called; a dev_used_ind other than 1 or 2 leaves
            ' it unchanged.
            If dev_used_ind = 1 Then

                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then

                device_cat = "Switch"

            End If

            fncopy()

        ElseIf scmds(1) = "terminal" Then
            showcmddisplay(scmds(0) + " " + scmds(1))
        End If

    End Sub

    ''' <summary>
    ''' Token 1 of query_rec is stored in the module-level area_id. "virtual-link" also passes token
    ''' 3 as the remote area. A plain "stub" with three tokens sets area type "S", and "stub
    ''' no-summary" sets "T".
    ''' </summary>
    Private Sub condfor_areacommand()
        Dim arr2() As String
        Dim rarea_id As String
        arr2 = Split(query_rec, " ")
        area_id = arr2(1)
        If scmds(2) = "virtual-link" Then
            rarea_id = arr2(3)
            response = virtual_link_check(area_id, CStr(rarea_id))

        ElseIf scmds(2) = "stub" Then

            If UBound(arr2) = 2 Then
                response = stub_area_enable(area_id, "S")
            ElseIf scmds(3) = "no-summary" Then
                response = stub_area_enable(area_id, "T")

            End If

        End If


    End Sub

    ''' <summary>
    ''' Area 0 is rejected with a message. For any other area, the update returns Nothing, which the
    ''' caller assigns to response. The local response hides the module-level one.
    ''' </summary>
    Private Function stub_area_enable(area_id As Integer, area_type As String) As String
        Dim cmdtext As String
        Dim device_id As Integer
        Dim response As String = Nothing
        Dim sqlreader As OleDbDataReader
        ' area_id is an Integer parameter, so a non-numeric area from the caller fails on
        ' conversion before reaching this check.
        If area_id = 0 Then
            response = "Backbone area(Area 0) cannot be set as stub type"
        Else
            Dim cmdgetrecinosi As OleDbCommand = paramcmd("SELECT [" & rdevtble & "].[dev_no] FROM " + rdevtble + " where [" + rdevtble + "].[dev_name] = ? ", deviceused)
            sqlreader = cmdgetrecinosi.ExecuteReader()
            If sqlreader.HasRows Then
                sqlreader.Read()
                ' If deviceused is not in rdevtble, device_id stays 0 and the first update only
                ' matches rows with ref 0.
                device_id = sqlreader(0)

            End If
            sqlreader.Close()

            cmdtext = "UPDATE " & osiptbl & " SET  int_area_type  = ? where int_area_num = " & area_id & " and ref = " & device_id
            Dim osiint As OleDbCommand = paramcmd(cmdtext, area_type)
            osiint.ExecuteNonQuery()
            ' This update is not limited by ref. It reaches rows of other devices whose next hop
            ' is this device, so both ends of a link in the area record the same type.
            cmdtext = "UPDATE " & osiptbl & " SET  nxt_int_area_type  = ? where nxt_int_area_num = " & area_id & " and next_hop_devname = ?"
            Dim osiint1 As OleDbCommand = paramcmd(cmdtext, area_type, deviceused)
            osiint1.ExecuteNonQuery()
        End If
        Return response
    End Function

End Module
