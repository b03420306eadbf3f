' Assigns IP and generated MAC addresses to simulated device interfaces, and records frame-relay
' maps, switch port-security settings, static MAC entries and OSPF area types in database tables
' over the shared OleDb connection con. Most routines take their context from module-level globals
' such as deviceused, interface_type, subint_num, int_port, prompt and scmds, and report user
' errors by setting response instead of returning them. The main path runs from frame_ip_insert
' into rout_ipadd. That routine builds a MAC with CreateMacAddr, writes the address to several
' interface tables, upserts the ARP row, updates device_id, copies the address to the neighbour's
' next-hop columns and appends it to ipaddarr. Table names are held in module variables and
' concatenated into the SQL, while entered values are bound through positional ? parameters.
Option Explicit On

Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Module modciscocp

#Region "Variable Declaration"
#End Region

    ''' <summary>
    ''' OleDb ignores parameter names and binds by position, so every caller must add values in the
    ''' same order as the ? placeholders in its SQL text, including placeholders in a WHERE clause
    ''' that follows the SET list.
    ''' </summary>
    Private Sub add_param(ByVal cmd As OleDbCommand, ByVal value As String)
        'Adds the next positional parameter to the command; a missing value is passed as an empty string
        cmd.Parameters.AddWithValue("?", If(value, ""))
    End Sub

    ''' <summary>
    ''' Decides whether ip_address clashes with an address already in use. It checks the router
    ''' interface table first, then frame-relay sub-interface maps that belong to a different
    ''' device, interface or sub-interface number than the current globals deviceused,
    ''' interface_type and subint_num.
    ''' </summary>
    Public Function check_subint_iprepeat(ByVal ip_address As String) As Boolean
        Dim cmd1 As New OleDbCommand("SELECT ip FROM " & riptbl & " where ip = ? ", con)
        add_param(cmd1, ip_address)
        Dim Rr As OleDbDataReader = cmd1.ExecuteReader
        Dim devn As Integer
        Dim ipbool1, ipbool2 As Boolean
        ipbool1 = False 'Flag variable gets true if IP address of main interface is same as sub-interface ip address
        ipbool2 = False 'Flag variable gets true if IP address of sub interface belonging to learnt device contains same ip address which is supposed to be assigned to this sub-interface
        ' Any row in the router IP table with this address counts as a repeat, whichever device or
        ' interface owns it.
        If Rr.HasRows Then
            Rr.Read()
            ipbool1 = True
        End If
        Rr.Close()
        cmd1 = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        Rr = cmd1.ExecuteReader
        ipbool2 = False
        Dim fe1 As String
        While (Rr.Read = True)
            fe1 = Rr(0)
        End While
        Rr.Close()
        ' Joins the frame-relay device, interface and map tables so each map row carrying this
        ' sub-interface address also yields its device name, interface name and sub-interface
        ' number for comparison.
        cmd1 = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name, " & frmaptble & ".subint_num," & frmaptble & ".subint_ip FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frmaptble & ".subint_ip = ? ", con)
        add_param(cmd1, ip_address)
        Rr = cmd1.ExecuteReader
        Dim det As Integer
        While (Rr.Read = True)
            ' A row counts as someone else's only if at least one of device, interface or
            ' sub-interface differs, so re-assigning the same address to the same sub-interface is
            ' not counted. The interface and sub-interface names are compared case-insensitively.
            If (Rr(0) <> deviceused) Or (StrComp(Rr(1), interface_type, CompareMethod.Text) <> 0) Or (StrComp(Rr(2), subint_num, CompareMethod.Text) <> 0) Then
                det = det + 1
            End If
        End While
        Rr.Close()
        ' Returns True when the router table already holds the address, or when the count of
        ' foreign map rows equals one. Otherwise it returns False.
        If det = 1 Or (ipbool1 = True Or ipbool2 = True) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Entry point for assigning an address to the current sub-interface. It requires subint_num to
    ''' be set, and then hands the combined interface name to rout_ipadd.
    ''' </summary>
    Public Sub frame_ip_insert(ByVal ip_add As String, ByVal mask_add As String)
        'Accepts values from Form3(configure sub-interface)
        Dim sqlnum, numoc, nxt_int_area_num As Integer
        Dim str1, nxt_hop_devname As String
        Dim cmd1 As OleDbCommand
        Dim r1 As OleDbDataReader

        sqlnum = 0
        ' An empty sub-interface number means no sub-interface was created in this context, so the
        ' message is left in response and nothing is written.
        If subint_num = "" Then
            response = "Please create the suninterface fiirst"
            Exit Sub
        Else
            cmd1 = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con) 'Query to check whether internal interface is configured or not
            add_param(cmd1, deviceused)
            add_param(cmd1, interface_type)
            r1 = cmd1.ExecuteReader

            If (r1.HasRows = True) Then
                r1.Read()
                sqlnum = r1(1) 'Variable to store no of rows of fr_int Table depend on device name & interface name
            End If
            r1.Close()

            ' Builds the dotted sub-interface name used as int_name in the interface tables; for
            ' example interface_type "Serial0/0" and subint_num "2" give "Serial0/0.2".
            str1 = interface_type & "." & subint_num
            Call rout_ipadd(ip_add, mask_add, deviceused, str1) 'Passing IP Address & Mask  to rout_ipadd

        End If

    End Sub
    ''' <summary>
    ''' Looks up the device by name and returns the first column of the first matching row. When no
    ''' row matches, the function returns the Integer default of 0, because the return value is
    ''' never assigned.
    ''' </summary>
    Private Function functoret_devnumfrom_routdevtable(ByVal rout_dev As String) As Integer
        'Returns the device number for the device name passed
        Dim cmd1 As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        add_param(cmd1, rout_dev)
        Dim Rr As OleDbDataReader = cmd1.ExecuteReader

        If Rr.HasRows Then
            Rr.Read()
            functoret_devnumfrom_routdevtable = Rr(0)
        End If
        Rr.Close()
    End Function
    ''' <summary>
    ''' Writes rout_ip/rout_mask for interface int_type of device rout_dev across the router, OSPF,
    ''' EIGRP and BGP interface tables. It also assigns a fresh MAC and mirrors it into ARP, so
    ''' every later step depends on rout_devnum resolved first.
    ''' </summary>
    Public Sub rout_ipadd(ByVal rout_ip As String, ByVal rout_mask As String, ByVal rout_dev As String, ByVal int_type As String)

        'this function receives values from create_int_onrouter function,frame_ip_insert function of form3
        'IP Address is assigned to the interface of a device at the Datalink Layer Level and the network layer level
        Dim cmdr As OleDbCommand
        Dim Rrs As OleDbDataReader
        Dim rout_devnum As Integer
        Dim str1, next_hopdev, next_hopint As String
        Dim strmacaddr As String

        Dim ip_add As String
        Dim param_ip1, param_ip2 As String()
        Dim param_ip3 As Double
        Dim param_ip4 As String
        Dim ip_array As String()
        Dim selectval, i As Integer
        Dim str_otherdev_ipadd As String

        next_hopdev = ""
        next_hopint = ""
        rout_devnum = functoret_devnumfrom_routdevtable(rout_dev)

        ' The MAC is the fixed prefix followed by four random characters from CreateMacAddr,
        ' giving a value shaped like "00A0.c914.e3b7".
        str1 = "00A0.c914."
        strmacaddr = CreateMacAddr()
        str1 = str1 & strmacaddr


        ' Only the router IP table stores the MAC; the other protocol tables receive just the
        ' address and mask.
        cmdr = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = ? ,mask  = ?,mac_addr =? where int_name = ? and ref = " & rout_devnum, con)
        add_param(cmdr, rout_ip)
        add_param(cmdr, rout_mask)
        add_param(cmdr, str1)
        add_param(cmdr, int_type)
        cmdr.ExecuteNonQuery()
        Call update_arp_table(int_type, rout_ip, str1, rout_devnum)

        cmdr = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & rout_devnum, con)
        add_param(cmdr, rout_ip)
        add_param(cmdr, rout_mask)
        add_param(cmdr, int_type)
        cmdr.ExecuteNonQuery()
        cmdr = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & rout_devnum, con)
        add_param(cmdr, rout_ip)
        add_param(cmdr, rout_mask)
        add_param(cmdr, int_type)
        cmdr.ExecuteNonQuery()
        ' The BGP table names its address columns ip_add and mask_add, unlike the ip and mask
        ' columns of the other tables.
        cmdr = New OleDbCommand("update " & bgpiptbl & " set ip_add=?,mask_add=? where int_name=? and ref=" & rout_devnum, con)
        add_param(cmdr, rout_ip)
        add_param(cmdr, rout_mask)
        add_param(cmdr, int_type)
        cmdr.ExecuteNonQuery()

        ' This lookup uses the global deviceused, while the update below targets dev_no
        ' rout_devnum, so the two must refer to the same device for the comparison to be
        ' meaningful.
        cmdr = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con) ''Checking if highest IP Address is assigned or not
        add_param(cmdr, deviceused)
        Rrs = cmdr.ExecuteReader
        str_otherdev_ipadd = rout_ip
        If Rrs.HasRows Then
            Rrs.Read()
            param_ip1 = Split(str_otherdev_ipadd, ".")
            param_ip2 = Split(Rrs(0), ".")
            ' The comparison only runs when both values split into exactly four parts; otherwise
            ' the new address is stored unchanged.
            If UBound(param_ip1) = 3 And UBound(param_ip2) = 3 Then
                param_ip3 = param_ip1(0).PadLeft(3, "0"c)
                param_ip4 = param_ip2(0).PadLeft(3, "0"c)
                For i = 1 To 3
                    param_ip3 = param_ip3 & param_ip1(i).PadLeft(3, "0"c)
                    param_ip4 = param_ip4 & param_ip2(i).PadLeft(3, "0"c)
                Next i
                ' param_ip3 is a Double and param_ip4 a string, so the comparison is numeric. If
                ' the stored device_id is higher, it is kept, which leaves device_id holding the
                ' highest address seen.
                If param_ip3 < param_ip4 Then
                    str_otherdev_ipadd = Rrs(0)
                End If
            End If
        End If
        Rrs.Close()
        cmdr = New OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & rout_devnum, con)
        add_param(cmdr, str_otherdev_ipadd)
        cmdr.ExecuteNonQuery()

        cmdr = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & rout_devnum & "   ", con) '
        add_param(cmdr, int_type)
        Rrs = cmdr.ExecuteReader

        If Rrs.HasRows Then
            Rrs.Read()
            ' Columns 5 and 6 of the router IP row hold the neighbour device and neighbour
            ' interface this interface is linked to.
            next_hopdev = Rrs(5)
            next_hopint = Rrs(6)
        End If
        Rrs.Close()
        'To determine the next hop device details of the device to which IP Address is assigned 
        If next_hopdev <> "" And next_hopdev <> "UA" Then
            cmdr = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            add_param(cmdr, next_hopdev)
            Rrs = cmdr.ExecuteReader
            Rrs.Read()
            ' rout_devnum is reused here for the neighbour's device number, so nothing after this
            ' point may rely on it still naming rout_dev.
            rout_devnum = Rrs(0)
            ' The neighbour's interface receives this address and mask as its next-hop values in
            ' all four protocol tables, keeping both ends of the link consistent.
            If next_hopint <> "" And next_hopint <> "UA" Then
                cmdr = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & rout_devnum, con)
                add_param(cmdr, rout_ip)
                add_param(cmdr, rout_mask)
                add_param(cmdr, next_hopint)
                cmdr.ExecuteNonQuery()
                cmdr = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & rout_devnum, con)
                add_param(cmdr, rout_ip)
                add_param(cmdr, rout_mask)
                add_param(cmdr, next_hopint)
                cmdr.ExecuteNonQuery()
                cmdr = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & rout_devnum, con)
                add_param(cmdr, rout_ip)
                add_param(cmdr, rout_mask)
                add_param(cmdr, next_hopint)
                cmdr.ExecuteNonQuery()
                cmdr = New OleDbCommand("UPDATE " & bgpiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & rout_devnum, con)
                add_param(cmdr, rout_ip)
                add_param(cmdr, rout_mask)
                add_param(cmdr, next_hopint)
                cmdr.ExecuteNonQuery()
            End If
            Rrs.Close()
        End If
        '-------------------ABOVE PORTION ONLY RELATED TO THE NETWORK TOPOLOGY-------------

        selectval = UBound(ipaddarr) 'takes the upper bound of ipaddarr & gets assigned to selectval
        ' The last slot of ipaddarr is always kept empty for the next address. The value is
        ' written there and then the array grows by one: an array with UBound 0 stores at index 0
        ' and ends with UBound 1. ipaddarr must already be dimensioned before the first call.
        ipaddarr(selectval) = rout_ip
        ReDim Preserve ipaddarr(UBound(ipaddarr) + 1) 'Increments it by 1


    End Sub
    ''' <summary>
    ''' Upserts the ARP entry keyed by interface name and device number. An existing row gets the
    ''' new IP and MAC, and a missing one is inserted, so each interface keeps one ARP row.
    ''' </summary>
    Private Sub update_arp_table(ByVal int_type As String, ByVal rout_ip As String, ByVal strmacaddr As String, ByVal dev_num As Integer)
        Dim cmdr As OleDbCommand
        Dim rr As OleDbDataReader
        cmdr = New OleDbCommand("select * from ARP where int_name=? and ref=" & dev_num, con)
        add_param(cmdr, int_type)
        rr = cmdr.executereader
        If rr.hasrows Then
            ' The ref value is inlined, so the three parameters bind in the order ip_addr,
            ' mac_addr, int_name, matching the placeholders left to right.
            cmdr = New OleDbCommand("update ARP set ip_addr=?, mac_addr=? where ref=" & dev_num & " and int_name=?", con)
            add_param(cmdr, rout_ip)
            add_param(cmdr, strmacaddr)
            add_param(cmdr, int_type)
            cmdr.executenonquery
        Else
            cmdr = New OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & dev_num & ")", con)
            add_param(cmdr, int_type)
            add_param(cmdr, rout_ip)
            add_param(cmdr, strmacaddr)
            cmdr.executenonquery
        End If
        rr.close
    End Sub
    ''' <summary>
    ''' Mod binds tighter than +, so the result is 97 plus a remainder from 0 to 5, giving a
    ''' lowercase letter "a" to "f". For example an Int value of 862 leaves remainder 4 and yields
    ''' "e".
    ''' </summary>
    Function AtoF() As String
        'Function generating and returning random characters from A to F 
        AtoF = Chr(97 + Int(Rnd() * 862150000) Mod 6)
    End Function

    ''' <summary>
    ''' The remainder from 0 to 9 is added to 48, giving one of the digit characters "0" to "9".
    ''' </summary>
    Function zerotoNine() As String
        'Function generating and returning random characters from 0 to 9 
        zerotoNine = Chr(48 + Int(Rnd() * 862150000) Mod 10)
    End Function

    ''' <summary>
    ''' Builds a four-character suffix of letter-digit pairs such as "c3a7" to be appended to the
    ''' fixed MAC prefix in rout_ipadd.
    ''' </summary>
    Function CreateMacAddr() As String
        'This Function creates the respective mac address of each interface
        Dim i As Integer
        Dim mac_addr As String

        mac_addr = ""
        ' Reseeds the generator from the system timer, so calls made in quick succession can yield
        ' the same suffix.
        Randomize()
        For i = 0 To 1
            mac_addr = mac_addr & AtoF() & zerotoNine()
        Next

        CreateMacAddr = mac_addr
    End Function

    ''' <summary>
    ''' Parses a frame-relay map command by word position: word 2 is the protocol, word 3 the
    ''' destination address and word 4 the DLCI. The optional words 5 and 6 hold "broadcast" and/or
    ''' a frame type. In sub-interface mode the existing map row is updated; in interface mode a new
    ''' row is inserted.
    ''' </summary>
    Private Sub frame_map_insert(ByVal frame_query As String)
        'Accepts values from Form3(configure sub-interface)
        'This sub procedure inserts record in fr_map after extracting value from query statement
        Dim cmds As String()
        Dim s1 As Integer
        Dim numoc, sqlnum As Integer
        Dim cmd1 As OleDbCommand
        Dim r1 As OleDbDataReader

        cmd1 = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con) 'Check whether internal interface is configured or not
        add_param(cmd1, deviceused)
        add_param(cmd1, interface_type)
        r1 = cmd1.ExecuteReader
        If (r1.HasRows = True) Then
            r1.Read()
            ' sqlnum becomes the int_index of the current interface and is used as the map row's
            ' ref; it stays 0 when the interface has no row.
            sqlnum = r1(1) 'To get no of records based on device name & int name
        End If
        r1.Close()

        cmds = Split(frame_query, " ")
        numoc = UBound(cmds)
        ' The DLCI word is converted to Integer here, so a non-numeric word raises a conversion
        ' error before any table is touched.
        s1 = cmds(4)
        If prompt = "(config-subif)#" Then
            If subint_num = "" Then 'If no record is there
                response = "Please create the suninterface fiirst"
                Exit Sub
            Else
                ' numoc is the index of the last word, so 4 means five words with no options. Any
                ' count other than 4, 5 or 6 writes nothing.
                If numoc = 4 Then
                    cmd1 = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 0 ,frame_type = 'NA' where ref = " & sqlnum & " and subint_num = ? ", con)
                    add_param(cmd1, cmds(2))
                    add_param(cmd1, cmds(3))
                    add_param(cmd1, CStr(s1))
                    add_param(cmd1, subint_num)
                    cmd1.ExecuteNonQuery()
                ElseIf numoc = 5 Then
                    ' The optional words are read from scmds rather than cmds. With six words,
                    ' word 5 is either "broadcast" or a frame type, and the broadcast flag is set
                    ' to 1 only in the first case.
                    If scmds(5) = "broadcast" Then
                        cmd1 = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 1 ,frame_type = 'NA' where ref = " & sqlnum & " and subint_num = ? ", con)
                        add_param(cmd1, cmds(2))
                        add_param(cmd1, cmds(3))
                        add_param(cmd1, CStr(s1))
                        add_param(cmd1, subint_num)
                        cmd1.ExecuteNonQuery()
                    Else
                        cmd1 = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 0 ,frame_type = ? where ref = " & sqlnum & " and subint_num = ? ", con)
                        add_param(cmd1, cmds(2))
                        add_param(cmd1, cmds(3))
                        add_param(cmd1, CStr(s1))
                        add_param(cmd1, scmds(5))
                        add_param(cmd1, subint_num)
                        cmd1.ExecuteNonQuery()
                    End If
                ElseIf numoc = 6 Then
                    cmd1 = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 1 ,frame_type = ? where ref = " & sqlnum & " and subint_num = ? ", con)
                    add_param(cmd1, cmds(2))
                    add_param(cmd1, cmds(3))
                    add_param(cmd1, CStr(s1))
                    add_param(cmd1, scmds(6))
                    add_param(cmd1, subint_num)
                    cmd1.ExecuteNonQuery()
                End If
            End If
        ElseIf prompt = "(config-if)#" Then
            ' Lists every DLCI already mapped on the current device and interface, so the same
            ' DLCI cannot be inserted twice on one interface.
            cmd1 = New OleDbCommand("SELECT " & frmaptble & ".dlci_num FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
            add_param(cmd1, deviceused)
            add_param(cmd1, ifacetype)
            r1 = cmd1.ExecuteReader
            'Query to check whether dlci num as mapped already used 
            While r1.Read
                If r1(0) = s1 Then 'If it matches with the dlci number in table
                    response = "This DLCI number has been assigned,Please choose another DLCI number"
                    r1.Close()
                    Exit Sub
                End If
            End While
            r1.Close()
            'record gets inserted as dlci doesn't exists 
            If numoc = 4 Then
                ' Interface-level maps have no sub-interface, so they are stored with subint_num
                ' -1 and 'NA' placeholders for address and mask.
                cmd1 = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,?,0,'NA','" & sqlnum & "')", con)
                add_param(cmd1, cmds(2))
                add_param(cmd1, cmds(3))
                add_param(cmd1, CStr(s1))
                cmd1.ExecuteNonQuery()
            ElseIf numoc = 5 Then
                If scmds(5) = "broadcast" Then
                    cmd1 = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,?,1,'NA','" & sqlnum & "')", con)
                    add_param(cmd1, cmds(2))
                    add_param(cmd1, cmds(3))
                    add_param(cmd1, CStr(s1))
                    cmd1.ExecuteNonQuery()
                Else
                    cmd1 = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,?,0,?,'" & sqlnum & "')", con)
                    add_param(cmd1, cmds(2))
                    add_param(cmd1, cmds(3))
                    add_param(cmd1, CStr(s1))
                    add_param(cmd1, scmds(5))
                    cmd1.ExecuteNonQuery()
                End If
            ElseIf numoc = 6 Then
                cmd1 = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,?,1,?,'" & sqlnum & "')", con)
                add_param(cmd1, cmds(2))
                add_param(cmd1, cmds(3))
                add_param(cmd1, CStr(s1))
                add_param(cmd1, scmds(6))
                cmd1.ExecuteNonQuery()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles six "switchport port-security" forms for the port in int_port: the bare command, and
    ''' the violation, mac-address, maximum, mac-address sticky and aging time variants. Each form
    ''' upserts the port_security row keyed by device reference and port.
    ''' </summary>
    Public Sub portsec_mac_add(ByVal maccmd As String)
        'Accepts config for port_security mac_address in Interface config mode
        'This sub procedure inserts record in port_security based on interface config mode
        Dim a() As String
        Dim portsec_port As String
        Dim cmdr As OleDbCommand
        Dim strng As Integer
        strng = functoret_switchdevind
        a = Split(maccmd, " ")
        portsec_port = int_port
        ' Branches are told apart by word count as well as keywords. The plain mac-address form
        ' needs exactly four words, so it cannot catch the five-word sticky form checked later.
        If a(0) = "switchport" And a(1) = "port-security" And UBound(a) = 1 Then
            If check_portsecuritydetails_exists(strng) = False Then
                ' True is concatenated into the SQL text as the literal True. An insert sets only
                ' the one field named by its command, so other columns keep their table defaults
                ' until later commands update them.
                cmdr = New OleDbCommand("INSERT INTO port_security (port,port_security,ref) VALUES (?," & True & "," & strng & ")", con)
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            Else
                ' Setting port to itself keeps the statement shape shared with the other updates.
                ' The second port parameter is the WHERE key, so both are bound to the same value.
                cmdr = New OleDbCommand("update port_security set port=?,port_security=True where ref=" & strng & " and port=?", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            End If
        ElseIf a(0) = "switchport" And a(1) = "port-security" And a(2) = "violation" And UBound(a) = 3 Then
            If check_portsecuritydetails_exists(strng) = False Then
                cmdr = New OleDbCommand("INSERT INTO port_security (port,violation_mode,ref) VALUES (?,?," & strng & ")", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(3))
                cmdr.executenonquery
            Else
                cmdr = New OleDbCommand("update port_security set port=?,violation_mode=? where ref=" & strng & " and port=?", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(3))
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            End If
        ElseIf a(0) = "switchport" And a(1) = "port-security" And a(2) = "mac-address" And UBound(a) = 3 Then
            If check_portsecuritydetails_exists(strng) = False Then
                cmdr = New OleDbCommand("INSERT INTO port_security (port,mac_addr,ref) VALUES (?,?," & strng & ")", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(3))
                cmdr.executenonquery
            Else
                cmdr = New OleDbCommand("update port_security set port=?,mac_addr=? where ref=" & strng & " and port=?", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(3))
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            End If
        ElseIf a(0) = "switchport" And a(1) = "port-security" And a(2) = "maximum" And UBound(a) = 3 Then
            If check_portsecuritydetails_exists(strng) = False Then
                cmdr = New OleDbCommand("INSERT INTO port_security (port,max_macaddr,ref) VALUES (?,?," & strng & ")", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(3))
                cmdr.executenonquery
            Else
                cmdr = New OleDbCommand("update port_security set port=?,max_macaddr=? where ref=" & strng & " and port=?", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(3))
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            End If
        ElseIf a(0) = "switchport" And a(1) = "port-security" And a(2) = "mac-address" And UBound(a) = 4 AndAlso a(3) = "sticky" Then
            If check_portsecuritydetails_exists(strng) = False Then
                cmdr = New OleDbCommand("INSERT INTO port_security (port,sticky_macaddr,ref) VALUES (?,?," & strng & ")", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(4))
                cmdr.executenonquery
            Else
                cmdr = New OleDbCommand("update port_security set port=?,sticky_macaddr=? where ref=" & strng & " and port=?", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(4))
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            End If
        ElseIf a(0) = "switchport" And a(1) = "port-security" And a(2) = "aging" And UBound(a) = 4 AndAlso a(3) = "time" Then
            If check_portsecuritydetails_exists(strng) = False Then
                cmdr = New OleDbCommand("INSERT INTO port_security (port,aging_time,ref) VALUES (?,?," & strng & ")", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(4))
                cmdr.executenonquery
            Else
                cmdr = New OleDbCommand("update port_security set port=?,aging_time =? where ref=" & strng & " and port=?", con)
                add_param(cmdr, portsec_port)
                add_param(cmdr, a(4))
                add_param(cmdr, portsec_port)
                cmdr.executenonquery
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when a port_security row exists for this device reference and the current
    ''' int_port. The caller uses the answer to choose between insert and update.
    ''' </summary>
    Private Function check_portsecuritydetails_exists(ByVal intdevnum As Integer) As Boolean
        'Function to check whether entry of port_security details exists in table for a particular port
        Dim cmd1 As OleDbCommand
        Dim rr As OleDbDataReader
        Dim boolcheck As Boolean
        cmd1 = New OleDbCommand("select * from port_security where ref=" & intdevnum & " and port =?", con)
        add_param(cmd1, int_port)
        rr = cmd1.ExecuteReader
        If rr.HasRows = True Then
            boolcheck = True
        Else
            boolcheck = False
        End If
        rr.Close()
        check_portsecuritydetails_exists = boolcheck
    End Function

    ''' <summary>
    ''' Takes the MAC from word 2, the VLAN from word 4 and the port from word 7 of the command. For
    ''' example "mac-address-table static 0001.0002.0003 vlan 5 interface fastethernet 0/1" stores
    ''' MAC 0001.0002.0003, VLAN 5 and port "0/1", inserted as a static entry.
    ''' </summary>
    Private Sub mac_add(ByVal maccmd As String)
        'This sub procedure extracts mac address,vlan number from mac command entered in global config mode and inserts into corresponding table
        Dim ff As String()
        Dim macip, b, portsec As String
        Dim vlanno As Integer
        Dim cmdr As OleDbCommand

        ff = Split(maccmd, " ")
        macip = ff(2)
        ' The VLAN word is converted to Integer and inlined into the SQL, so a non-numeric value
        ' fails here before the insert.
        vlanno = ff(4)
        portsec = ff(7)
        cmdr = New OleDbCommand("INSERT INTO mac_addr (vla_num,mac_addr,type,ports) VALUES (" & vlanno & ", ?,'static',?)", con)
        add_param(cmdr, macip)
        add_param(cmdr, portsec)
        cmdr.ExecuteNonQuery()
    End Sub


    ''' <summary>
    ''' Dispatches on the second word of the command: "erase" clears the startup config, "memory"
    ''' saves the running config, and "terminal" displays it. Any other word does nothing.
    ''' </summary>
    Private Sub condfor_writecommand()
        'This sub procedure checks whether the command entered as copy to startup config or write erase is entered and calls specific functions
        Dim strpass, strcopy As String

        If scmds(1) = "erase" Then 'Checks if the command enterd is write erase or not
            strcopy = "startup-config"
            Call fnerase(strcopy)
        ElseIf scmds(1) = "memory" Then 'Checks if the command enterd is write memory or not
            ' device_cat must be set before fncopy runs; index 1 maps to "Router" and 2 to
            ' "Switch". Any other index leaves the previous category in place.
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            Call fncopy()
        ElseIf scmds(1) = "terminal" Then 'Checks if the command enterd is write terminal or not
            ' Rebuilds the command text, for example "write terminal", so showcmddisplay receives
            ' it in the form it expects.
            strpass = scmds(0) & " " & scmds(1)
            Call showcmddisplay(strpass)
        End If
    End Sub
    ''' <summary>
    ''' Takes the area number from word 1 of query_rec into the global area_id, then uses word 2 to
    ''' route virtual-link and stub commands. Values come from query_rec while keywords come from
    ''' scmds.
    ''' </summary>
    Private Sub condfor_areacommand()
        'This sub procedure extracts the area id in the area command
        Dim cmdsar() As String
        Dim area_ido As Integer, vl_area_id As String

        cmdsar = Split(query_rec, " ")
        area_id = cmdsar(1)

        If scmds(2) = "virtual-link" Then 'Checks if the area command is virtual link or not

            vl_area_id = cmdsar(3)
            response = virtual_link_check(area_id, vl_area_id)

        ElseIf scmds(2) = "stub" Then 'Checks if the area command is stub or not
            ' Three words ("area N stub") mark a plain stub area with "S". A fourth word
            ' "no-summary" marks a totally stubby area with "T", and any other fourth word leaves
            ' response unchanged.
            If UBound(cmdsar) = 2 Then
                response = stub_area_enable(area_id, "S")
            ElseIf scmds(3) = "no-summary" Then
                response = stub_area_enable(area_id, "T")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refuses area 0. Otherwise it tags this device's OSPF interfaces in the area with area_type,
    ''' and tags other devices' rows whose next hop is this device in the same area. It returns an
    ''' empty string on success.
    ''' </summary>
    Private Function stub_area_enable(ByVal area_id As Integer, ByVal area_type As String) As String
        'This function sets the area as either totally stub or stub area
        Dim strresp As String
        Dim cmdstub As OleDbCommand
        Dim rsstub As OleDbDataReader
        Dim routdev_num As Integer
        strresp = ""

        If area_id = 0 Then 'To check whether the area id is backbone area
            strresp = "Backbone area(Area 0) cannot be set as stub type"
        Else
            cmdstub = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no] FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con) 'To get the device number of the device selected
            add_param(cmdstub, deviceused)
            rsstub = cmdstub.ExecuteReader()
            If rsstub.HasRows Then
                rsstub.Read()
                ' routdev_num stays 0 when the device name is not found, and both updates still
                ' run.
                routdev_num = rsstub(0)
            End If
            rsstub.Close()
            'Sets the area type passed
            cmdstub = New OleDbCommand("UPDATE " & osiptbl & " SET  int_area_type  = ? where int_area_num = " & area_id & " and ref = " & routdev_num, con)
            add_param(cmdstub, area_type)
            cmdstub.ExecuteNonQuery()

            'Sets the next hop device area type based on device name selected
            cmdstub = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_int_area_type  = ? where nxt_int_area_num = " & area_id & " and next_hop_devname = ?", con)
            add_param(cmdstub, area_type)
            add_param(cmdstub, deviceused)
            cmdstub.ExecuteNonQuery()
        End If
        stub_area_enable = strresp
    End Function
End Module
