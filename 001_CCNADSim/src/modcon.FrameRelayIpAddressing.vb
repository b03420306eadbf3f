' Turns parsed Frame Relay and IP-address commands into reads and writes on the simulator's OleDb
' tables, working on the device, interface and subinterface held in module state (deviceused,
' interface_type, subint_num, prompt). Map commands go to frame_map_insert and frame_map_remove,
' which write frmaptble rows keyed by the interface index they find through a join of frdevtble
' and friptble. Address commands pass through condfor_ipaddresscommand and frame_ip_insert to
' rout_ipadd. That routine writes the address into riptbl, osiptbl, eiiptbl and bgpiptbl,
' refreshes the ARP row, device_id and the peer's next-hop fields, and rebuilds ipaddarr.
' frame_subint_remove undoes this for a subinterface: it clears its map rows and interface rows
' and resets the peer's next-hop fields to 'UA'.
Imports DordeRen
Imports System.Data.OleDb
Imports dllfornetdes
Partial Module modcon
#Region "Updated Module"
    ''' <summary>
    ''' OleDb binds "?" placeholders by position, not by name, so each caller must add values in the
    ''' order the placeholders appear in its SQL text. A Nothing value is bound as an empty string.
    ''' </summary>
    Private Sub add_sqlparam(ByVal sql_cmd As OleDbCommand, ByVal param_value As String)
        sql_cmd.Parameters.AddWithValue("?", If(param_value, ""))
    End Sub
    ''' <summary>
    ''' Words 3, 4 and 5 of frame_query are read as protocol, destination address and DLCI. A
    ''' seventh word is "broadcast" or a frame type, and an eighth word carries the frame type after
    ''' "broadcast". These extra words are read from scmds, not frcmd, so scmds must hold the same
    ''' command's words before this is called. Prompts other than the two checked here change
    ''' nothing.
    ''' </summary>
    Public Sub frame_map_remove(ByVal frame_query As String)
        'This subrouitine is for removing the frame relay static map.
        Dim outten As Integer
        Dim frcmd() As String
        Dim last_val As Integer
        Dim inst_of_verb As Integer
        ' Finds the interface index (column 1) of the current device and interface. If no row
        ' matches, outten stays 0 and the later statements only touch rows whose ref is 0.
        Dim frdevinterface_cmd As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        add_sqlparam(frdevinterface_cmd, deviceused)
        add_sqlparam(frdevinterface_cmd, interface_type)
        Dim frdevintfacereader As OleDbDataReader = frdevinterface_cmd.ExecuteReader
        If frdevintfacereader.HasRows Then
            frdevintfacereader.Read()
            outten = frdevintfacereader.Item(1)
        End If
        frdevintfacereader.Close()
        ' Splitting on single spaces means doubled spaces produce empty words and shift every
        ' position used below.
        frcmd = Split(frame_query, " ")
        last_val = UBound(frcmd)
        ' Assigning the string to an Integer converts it implicitly, so a non-numeric DLCI word
        ' raises an InvalidCastException here, before any table is changed.
        inst_of_verb = frcmd(5)
        ' In subinterface mode the map row is not deleted. The row keyed by ref and subint_num is
        ' overwritten with the command's values, so the row stays attached to the subinterface.
        If (prompt = "(config-subif)#") Then
            ' last_val is the highest index, one less than the word count. For example, six words
            ' give 5, which means no broadcast and no frame type, so broadcast is 0 and frame_type
            ' is 'NA'.
            If (last_val = 5) Then
                Dim frupdat_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 0 ,frame_type = 'NA' where ref = " & outten & " and subint_num = ? ", con)
                add_sqlparam(frupdat_cmd, frcmd(3))
                add_sqlparam(frupdat_cmd, frcmd(4))
                add_sqlparam(frupdat_cmd, subint_num)
                frupdat_cmd.ExecuteNonQuery()
            ElseIf (last_val = 6) Then
                ' A seventh word is either the literal "broadcast" (broadcast = 1, frame_type
                ' 'NA') or a frame type stored with broadcast = 0.
                If (scmds(6) = "broadcast") Then
                    Dim frupdat_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 1 ,frame_type = 'NA' where ref = " & outten & " and subint_num = ? ", con)
                    add_sqlparam(frupdat_cmd, frcmd(3))
                    add_sqlparam(frupdat_cmd, frcmd(4))
                    add_sqlparam(frupdat_cmd, subint_num)
                    frupdat_cmd.ExecuteNonQuery()
                Else
                    Dim frupdat_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 0 ,frame_type = ? where ref = " & outten & " and subint_num = ? ", con)
                    add_sqlparam(frupdat_cmd, frcmd(3))
                    add_sqlparam(frupdat_cmd, frcmd(4))
                    add_sqlparam(frupdat_cmd, scmds(6))
                    add_sqlparam(frupdat_cmd, subint_num)
                    frupdat_cmd.ExecuteNonQuery()
                End If
            ElseIf (last_val = 7) Then
                ' Eight words are taken as "broadcast" followed by a frame type, so broadcast is
                ' written as 1 without checking word 6.
                Dim frupdat_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 1 ,frame_type = ? where ref = " & outten & " and subint_num = ? ", con)
                add_sqlparam(frupdat_cmd, frcmd(3))
                add_sqlparam(frupdat_cmd, frcmd(4))
                add_sqlparam(frupdat_cmd, scmds(7))
                add_sqlparam(frupdat_cmd, subint_num)
                frupdat_cmd.ExecuteNonQuery()
            End If
        ElseIf (prompt = "(config-if)#") Then
            ' Interface-level maps are the rows frame_map_insert creates with subint_num -1 and
            ' 'NA' subinterface address and mask. The delete must match every field, including
            ' broadcast and frame_type, so a command whose options differ from the stored row
            ' removes nothing.
            If (last_val = 5) Then
                Dim frdel_cmd As OleDbCommand = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & inst_of_verb & " and broadcast = 0 and frame_type = 'NA' and ref = " & outten, con)
                add_sqlparam(frdel_cmd, frcmd(3))
                add_sqlparam(frdel_cmd, frcmd(4))
                frdel_cmd.ExecuteNonQuery()
            ElseIf (last_val = 6) Then
                If (scmds(6) = "broadcast") Then
                    Dim frdel_cmd As OleDbCommand = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & inst_of_verb & " and broadcast = 1 and frame_type = 'NA' and ref = " & outten, con)
                    add_sqlparam(frdel_cmd, frcmd(3))
                    add_sqlparam(frdel_cmd, frcmd(4))
                    frdel_cmd.ExecuteNonQuery()
                Else
                    Dim frdel_cmd As OleDbCommand = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & inst_of_verb & " and broadcast = 0 and frame_type = ? and ref = " & outten, con)
                    add_sqlparam(frdel_cmd, frcmd(3))
                    add_sqlparam(frdel_cmd, frcmd(4))
                    add_sqlparam(frdel_cmd, scmds(6))
                    frdel_cmd.ExecuteNonQuery()
                End If
            ElseIf (last_val = 7) Then
                Dim frdel_cmd As OleDbCommand = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & inst_of_verb & " and broadcast = 1 and frame_type = ? and ref = " & outten, con)
                add_sqlparam(frdel_cmd, frcmd(3))
                add_sqlparam(frdel_cmd, frcmd(4))
                add_sqlparam(frdel_cmd, scmds(7))
                frdel_cmd.ExecuteNonQuery()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Removes the current subinterface. Its map rows are deleted, and its address rows in riptbl,
    ''' osiptbl and eiiptbl are deleted. The peer recorded on it then has its next-hop fields reset
    ''' to 'UA'. The peer is read before the rows are deleted, because the deleted row is the only
    ''' place that names it.
    ''' </summary>
    Public Sub frame_subint_remove()
        Dim rdevrdr As OleDbDataReader
        Dim h_ten As Integer
        Dim intf_ten As Integer
        Dim int_name As String
        Dim next_hop_intfaceramname As String = ""
        Dim next_hop_intfacename As String = ""
        ' Column 0 of the device row is the device number used as ref in the per-device interface
        ' tables. It stays 0 when the device is not found.
        Dim rdevcmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        add_sqlparam(rdevcmd, deviceused)
        rdevrdr = rdevcmd.ExecuteReader
        If rdevrdr.HasRows Then
            rdevrdr.Read()
            h_ten = rdevrdr.Item(0)
        End If
        rdevrdr.Close()
        ' Uses the same join as frame_map_remove to get the interface index that keys frmaptble
        ' rows.
        Dim frdevinterface_cmd As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        add_sqlparam(frdevinterface_cmd, deviceused)
        add_sqlparam(frdevinterface_cmd, interface_type)
        rdevrdr = frdevinterface_cmd.ExecuteReader
        If rdevrdr.HasRows Then
            rdevrdr.Read()
            intf_ten = rdevrdr.Item(1)
        End If
        rdevrdr.Close()
        ' The subinterface name is built before subint_num is reset below, because afterwards it
        ' would read "-1". For example, interface "Serial0" and subinterface "1" give "Serial0.1".
        int_name = interface_type & "." & subint_num
        Dim fdeletcmd As OleDbCommand = New OleDbCommand("DELETE * from " & frmaptble & " where subint_num = ? and ref = " & intf_ten, con)
        add_sqlparam(fdeletcmd, subint_num)
        fdeletcmd.ExecuteNonQuery()
        ' Resetting the shared subint_num leaves the module with no subinterface selected for
        ' later commands.
        subint_num = -1
        ' Columns 5 and 6 of the interface row are taken as the peer device name and the peer
        ' interface name. 'UA' or an empty string means no peer.
        Dim ripdeviceinterface_cmd As OleDbCommand = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(ripdeviceinterface_cmd, int_name)
        rdevrdr = ripdeviceinterface_cmd.ExecuteReader
        If rdevrdr.HasRows Then
            rdevrdr.Read()
            next_hop_intfaceramname = rdevrdr.Item(5)
            next_hop_intfacename = rdevrdr.Item(6)
        End If
        rdevrdr.Close()
        ' The same interface name and device number are removed from all three interface tables,
        ' so they stay in step with each other.
        Dim strtrmaddel_cmd As OleDbCommand = New OleDbCommand("DELETE * from " & riptbl & " where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(strtrmaddel_cmd, int_name)
        strtrmaddel_cmd.ExecuteNonQuery()
        Dim osstrtrmaddel_cmd As OleDbCommand = New OleDbCommand("DELETE * from " & osiptbl & " where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(osstrtrmaddel_cmd, int_name)
        osstrtrmaddel_cmd.ExecuteNonQuery()
        Dim eistrtrmaddel_cmd As OleDbCommand = New OleDbCommand("DELETE * from " & eiiptbl & " where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(eistrtrmaddel_cmd, int_name)
        eistrtrmaddel_cmd.ExecuteNonQuery()
        If next_hop_intfaceramname <> "" And next_hop_intfaceramname <> "UA" Then
            Dim nextdevice_cmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            add_sqlparam(nextdevice_cmd, next_hop_intfaceramname)
            rdevrdr = nextdevice_cmd.ExecuteReader
            ' A peer named in the interface row but missing from rdevtble skips the cleanup.
            Dim peer_found As Boolean = rdevrdr.Read()
            If peer_found Then h_ten = rdevrdr.Item(0)
            If peer_found And next_hop_intfacename <> "" And next_hop_intfacename <> "UA" Then
                ' h_ten now holds the peer's device number, so these updates clear the back-link
                ' on the peer's interface, not on the removed one.
                Dim strtrmupd_cmd As OleDbCommand = New OleDbCommand("UPDATE " & riptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(strtrmupd_cmd, next_hop_intfacename)
                strtrmupd_cmd.ExecuteNonQuery()
                Dim osstrtrmupd_cmd As OleDbCommand = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(osstrtrmupd_cmd, next_hop_intfacename)
                osstrtrmupd_cmd.ExecuteNonQuery()
                Dim eistrtrmupd_cmd As OleDbCommand = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(eistrtrmupd_cmd, next_hop_intfacename)
                eistrtrmupd_cmd.ExecuteNonQuery()
            End If
            rdevrdr.Close()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' routvalues(0) and routvalues(1) hold the address and mask. The address is only written when
    ''' no clash is found; otherwise response carries the message back to the console.
    ''' </summary>
    Private Sub condfor_ipaddresscommand()
        Dim int_addresstring As String = routvalues(0)
        Dim mask_addresstring As String = routvalues(1)
        Dim bChkRptAdd As Boolean
        bChkRptAdd = check_subint_iprepeat(int_addresstring)
        If bChkRptAdd = False Then
            frame_ip_insert(int_addresstring, mask_addresstring)
        Else
            response = "This address is already assigned.Please choose another Address"
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the address is already in riptbl. It also returns True when the frame-map
    ''' count i equals 1. Each frmaptble row with this subinterface address adds to i if it belongs
    ''' to a different device, interface or subinterface number. Rows belonging to the current
    ''' subinterface are not counted.
    ''' </summary>
    Private Function check_subint_iprepeat(ByVal ip_address As String) As Boolean
        Dim bChkRepAdd As Boolean
        Dim cmd_rdr As OleDbDataReader
        Dim ethIPaddcmd As OleDbCommand = New OleDbCommand("SELECT ip FROM " & riptbl & " where ip = ? ", con)
        add_sqlparam(ethIPaddcmd, ip_address)

        cmd_rdr = ethIPaddcmd.ExecuteReader
        Dim bchkaddeth As Boolean = False
        If cmd_rdr.HasRows Then
            cmd_rdr.Read()
            bchkaddeth = True
        End If
        cmd_rdr.Close()
        Dim rvstblecmd As OleDbCommand = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        cmd_rdr = rvstblecmd.ExecuteReader
        Dim bchkvbletbl As Boolean = False
        Dim sethaddres As String
        Do While cmd_rdr.Read
            sethaddres = cmd_rdr.Item(0)
        Loop
        cmd_rdr.Close()
        Dim i As Integer
        ' The two joins walk from device to interface to map row, so each result row carries the
        ' owner's device name, interface name and subinterface number.
        Dim frdevcmd As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name, " & frmaptble & ".subint_num," & frmaptble & ".subint_ip FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frmaptble & ".subint_ip = ? ", con)
        add_sqlparam(frdevcmd, ip_address)
        cmd_rdr = frdevcmd.ExecuteReader

        Do While cmd_rdr.Read
            ' Interface and subinterface names are compared without regard to case, but the device
            ' name is compared with <> under the module's compare mode.
            If ((cmd_rdr.Item(0) <> deviceused) Or (StrComp(cmd_rdr.Item(1), interface_type, CompareMethod.Text) <> 0) Or (StrComp(cmd_rdr.Item(2), subint_num, CompareMethod.Text) <> 0)) Then
                i += 1
            End If
        Loop
        cmd_rdr.Close()
        If i = 1 Or bchkaddeth Or bchkvbletbl Then
            bChkRepAdd = True
        Else
            bChkRepAdd = False
        End If
        Return bChkRepAdd
    End Function
    ''' <summary>
    ''' A subinterface must already be selected (subint_num non-empty). The address is then stored
    ''' against the dotted name, for example "Serial0.1", through rout_ipadd.
    ''' </summary>
    Public Sub frame_ip_insert(ByVal ip_add As String, ByVal mask_add As String)
        Dim id As Integer
        Dim rdevrdr As OleDbDataReader


        If Not (subint_num = "") Then
            Dim int_name As String

            Dim frdevinterface_cmd As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
            add_sqlparam(frdevinterface_cmd, deviceused)
            add_sqlparam(frdevinterface_cmd, interface_type)
            rdevrdr = frdevinterface_cmd.ExecuteReader
            If rdevrdr.HasRows Then
                rdevrdr.Read()
                id = rdevrdr.Item(1)
            End If
            rdevrdr.Close()
            int_name = interface_type & "." & subint_num
            rout_ipadd(ip_add, mask_add, deviceused, int_name)
        Else
            response = "Please create the suninterface fiirst"

        End If
    End Sub
    ''' <summary>
    ''' Returns column 0 of the rdevtble row for the device name, or 0 when no row exists.
    ''' </summary>
    Private Function functoret_devnumfrom_routdevtable(ByVal rout_dev As String) As Integer
        Dim dev_numinroutertble As Integer
        Dim rdevrdr As OleDbDataReader
        Dim frdevcmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        add_sqlparam(frdevcmd, rout_dev)
        rdevrdr = frdevcmd.ExecuteReader
        If rdevrdr.HasRows Then
            rdevrdr.Read()
            dev_numinroutertble = rdevrdr.Item(0)
        End If
        rdevrdr.Close()
        functoret_devnumfrom_routdevtable = dev_numinroutertble
    End Function
    ''' <summary>
    ''' Writes one interface's address into every table that holds it, then keeps related data
    ''' consistent. It updates the ARP entry and raises device_id when needed, copies the address
    ''' into the peer's next-hop fields and rebuilds ipaddarr. Each update changes only rows that
    ''' already exist for int_type and the device number.
    ''' </summary>
    Private Sub rout_ipadd(ByVal rout_ip As String, ByVal rout_mask As String, ByVal rout_dev As String, ByVal int_type As String)
        Dim rdevrdr As OleDbDataReader
        Dim h_ten As Integer
        Dim next_hop_intfaceramname As String = ""
        Dim next_hop_intfacename As String = ""
        Dim strmacaddr As String
        h_ten = functoret_devnumfrom_routdevtable(rout_dev)
        ' The MAC address is the fixed prefix plus four random characters from CreateMacAddr, for
        ' example "00A0.c914.b3e7". A new MAC is generated on each address change.
        strmacaddr = "00A0.c914."
        strmacaddr = strmacaddr + CreateMacAddr()
        Dim strtrmaddcmd As OleDbCommand = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = ? ,mask  = ?,mac_addr =? where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(strtrmaddcmd, rout_ip)
        add_sqlparam(strtrmaddcmd, rout_mask)
        add_sqlparam(strtrmaddcmd, strmacaddr)
        add_sqlparam(strtrmaddcmd, int_type)
        strtrmaddcmd.ExecuteNonQuery()
        ' The ARP entry is refreshed right after riptbl, using the same address and new MAC, so
        ' both tables show the same pair.
        update_arp_table(int_type, rout_ip, strmacaddr, h_ten)
        Dim osstrtrmaddcmd As OleDbCommand = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(osstrtrmaddcmd, rout_ip)
        add_sqlparam(osstrtrmaddcmd, rout_mask)
        add_sqlparam(osstrtrmaddcmd, int_type)
        osstrtrmaddcmd.ExecuteNonQuery()
        Dim eistrtrmaddcmd As OleDbCommand = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & h_ten, con)
        add_sqlparam(eistrtrmaddcmd, rout_ip)
        add_sqlparam(eistrtrmaddcmd, rout_mask)
        add_sqlparam(eistrtrmaddcmd, int_type)
        eistrtrmaddcmd.ExecuteNonQuery()
        Dim strbgpadd As OleDbCommand = New OleDbCommand("update " & bgpiptbl & " set ip_add=?,mask_add=? where int_name=? and ref=" & h_ten, con)
        add_sqlparam(strbgpadd, rout_ip)
        add_sqlparam(strbgpadd, rout_mask)
        add_sqlparam(strbgpadd, int_type)
        strbgpadd.ExecuteNonQuery()

        ' device_id ends up as the numerically larger of the new address and the stored device_id.
        ' Comparing the dotted strings directly would give wrong results, so each address is
        ' turned into one number instead.
        Dim strtdddevcmd As OleDbCommand = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con)
        add_sqlparam(strtdddevcmd, deviceused)
        rdevrdr = strtdddevcmd.ExecuteReader
        Dim h_tenudup As String
        h_tenudup = rout_ip
        If rdevrdr.HasRows Then
            rdevrdr.Read()
            Dim strtddipadd() As String
            Dim strtbleipadd() As String
            ' Both values must split into exactly four parts. Otherwise h_tenudup keeps the new
            ' address, and that is written as device_id unchanged.
            strtddipadd = Split(h_tenudup, ".")
            strtbleipadd = Split(rdevrdr.Item(0), ".")
            If UBound(strtddipadd) = 3 And UBound(strtbleipadd) = 3 Then
                Dim strtddipaddnum As Double
                Dim strtbleipaddnum As String
                Dim varno As Integer
                strtddipaddnum = strtddipadd(0)
                strtbleipaddnum = strtbleipadd(0)
                For varno = 1 To 3
                    strtddipaddnum = strtddipaddnum & strtddipadd(varno).PadLeft(3, "0"c)
                    strtbleipaddnum = strtbleipaddnum & strtbleipadd(varno).PadLeft(3, "0"c)
                Next
                If (strtddipaddnum < strtbleipaddnum) Then
                    h_tenudup = rdevrdr.Item(0)
                End If
            End If
        End If
        rdevrdr.Close()
        ' The device_id update is keyed by dev_no equal to the device number found for rout_dev,
        ' while the read above looked up deviceused.
        Dim strtbleviceudtcmd As OleDbCommand = New OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & h_ten, con)
        add_sqlparam(strtbleviceudtcmd, h_tenudup)
        strtbleviceudtcmd.ExecuteNonQuery()
        ' The peer is read after the address is written. Columns 5 and 6 name the peer device and
        ' interface, as in frame_subint_remove.
        Dim ripdeviceinterfacecmd As OleDbCommand = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & h_ten & "   ", con)
        add_sqlparam(ripdeviceinterfacecmd, int_type)
        rdevrdr = ripdeviceinterfacecmd.ExecuteReader
        If rdevrdr.HasRows Then
            rdevrdr.Read()
            next_hop_intfaceramname = rdevrdr.Item(5)
            next_hop_intfacename = rdevrdr.Item(6)
        End If
        rdevrdr.Close()
        ' Unlike frame_subint_remove, this path reads the peer row and takes column 0 without
        ' checking that a row was returned.
        If next_hop_intfaceramname <> "" And next_hop_intfaceramname <> "UA" Then
            Dim nextdevcmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            add_sqlparam(nextdevcmd, next_hop_intfaceramname)
            rdevrdr = nextdevcmd.ExecuteReader
            rdevrdr.Read()
            h_ten = rdevrdr.Item(0)
            If next_hop_intfacename <> "" And next_hop_intfacename <> "UA" Then

                ' The new address and mask become the peer interface's next-hop values in all four
                ' tables that hold next-hop fields.
                Dim nxtstrtrmaddcmd As OleDbCommand = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(nxtstrtrmaddcmd, rout_ip)
                add_sqlparam(nxtstrtrmaddcmd, rout_mask)
                add_sqlparam(nxtstrtrmaddcmd, next_hop_intfacename)
                nxtstrtrmaddcmd.ExecuteNonQuery()
                Dim nxtosstrtrmaddcmd As OleDbCommand = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(nxtosstrtrmaddcmd, rout_ip)
                add_sqlparam(nxtosstrtrmaddcmd, rout_mask)
                add_sqlparam(nxtosstrtrmaddcmd, next_hop_intfacename)
                nxtosstrtrmaddcmd.ExecuteNonQuery()
                Dim nxteistrtrmaddcmd As OleDbCommand = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(nxteistrtrmaddcmd, rout_ip)
                add_sqlparam(nxteistrtrmaddcmd, rout_mask)
                add_sqlparam(nxteistrtrmaddcmd, next_hop_intfacename)
                nxteistrtrmaddcmd.ExecuteNonQuery()
                Dim strbgpnxthop As OleDbCommand = New OleDbCommand("UPDATE " & bgpiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & h_ten, con)
                add_sqlparam(strbgpnxthop, rout_ip)
                add_sqlparam(strbgpnxthop, rout_mask)
                add_sqlparam(strbgpnxthop, next_hop_intfacename)
                strbgpnxthop.ExecuteNonQuery()
            End If
            rdevrdr.Close()
        End If

        ' Echoes the command into the console transcript as device name, prompt, interface name
        ' and "#" followed by the query text.
        strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & int_type & "#" & query_rec
        ' ipaddarr is rebuilt from riptbl after every address change, so it reflects the rows just
        ' updated.
        store_ipaddinarray()

    End Sub
    ''' <summary>
    ''' Keeps one ARP row per interface name and device number. An existing row is updated, and
    ''' otherwise a new one is inserted.
    ''' </summary>
    Private Sub update_arp_table(ByVal int_type As String, ByVal rout_ip As String, ByVal strmacaddr As String, ByVal dev_num As Integer)
        Dim arprdr As OleDbDataReader
        Dim arpselect_cmd As OleDbCommand = New OleDbCommand("select * from ARP where int_name=? and ref=" & dev_num, con)
        add_sqlparam(arpselect_cmd, int_type)
        arprdr = arpselect_cmd.ExecuteReader
        If arprdr.HasRows Then
            Dim arpudt_cmd As OleDbCommand = New OleDbCommand("update ARP set ip_addr=?, mac_addr=? where ref=" & dev_num & " and int_name=?", con)
            add_sqlparam(arpudt_cmd, rout_ip)
            add_sqlparam(arpudt_cmd, strmacaddr)
            add_sqlparam(arpudt_cmd, int_type)
            arpudt_cmd.ExecuteNonQuery()
        Else
            Dim arpins_cmd As OleDbCommand = New OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & dev_num & ")", con)
            add_sqlparam(arpins_cmd, int_type)
            add_sqlparam(arpins_cmd, rout_ip)
            add_sqlparam(arpins_cmd, strmacaddr)
            arpins_cmd.ExecuteNonQuery()
        End If
        arprdr.Close()
    End Sub
    ''' <summary>
    ''' Collects every riptbl address (column 3) that is not 'UA' into ipaddarr, in reader order.
    ''' </summary>
    Private Sub store_ipaddinarray()
        Dim ipaddeth As String = ""
        Dim rdr_ipaddeth As OleDbDataReader
        Dim strt_ipaddstrenid As OleDbCommand
        ' Each stored address fills the last slot and then grows the array by one, so ipaddarr
        ' always ends with one unfilled slot. Two addresses give three elements. An empty table
        ' gives one unfilled element.
        ReDim ipaddarr(0)
        strt_ipaddstrenid = New OleDbCommand("select * from " & riptbl, con)
        rdr_ipaddeth = strt_ipaddstrenid.ExecuteReader
        Do While rdr_ipaddeth.Read
            ipaddeth = rdr_ipaddeth.Item(3)
            If Not (ipaddeth = "UA") Then
                ipaddarr(UBound(ipaddarr)) = ipaddeth
                ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
            End If
        Loop

        rdr_ipaddeth.Close()

    End Sub
    ''' <summary>
    ''' Returns one random lowercase letter from "a" to "f".
    ''' </summary>
    Public Function AtoF() As String
        Dim iRan As Char
        ' Mod binds tighter than +, so 97 plus a value in [0, 6) is truncated by Int to 97 through
        ' 102, which is "a" through "f".
        iRan = Chr(Int(97 + Rnd() * 862150000 Mod 6))
        AtoF = iRan
    End Function
    ''' <summary>
    ''' Returns one random digit character.
    ''' </summary>
    Public Function zerotoNine() As String

        Dim iRan As Char
        ' 48 plus a value in [0, 10) truncates to 48 through 57, which is "0" through "9".
        iRan = Chr(Int(48 + Rnd() * 862150000 Mod 10))
        zerotoNine = iRan
    End Function
    ''' <summary>
    ''' Builds four characters in the pattern letter, digit, letter, digit, for example "b3e7".
    ''' Randomize seeds Rnd from the system timer on each call.
    ''' </summary>
    Public Function CreateMacAddr() As String
        Dim intval As Integer
        Dim macaddr As String = ""
        Randomize()
        For intval = 0 To 1
            macaddr = macaddr & AtoF() & zerotoNine()
        Next
        CreateMacAddr = macaddr
    End Function
    ''' <summary>
    ''' Unlike frame_map_remove, the words have no leading word before them, so protocol,
    ''' destination and DLCI are words 2, 3 and 4, and options start at word 5. In subinterface mode
    ''' the existing subinterface map row is updated. In interface mode a new interface-level row is
    ''' inserted.
    ''' </summary>
    Private Sub frame_map_insert(ByVal frame_query As String)
        Dim outten As Integer
        Dim frcmd() As String
        Dim inst_of_verb As Integer
        Dim last_val As Integer
        Dim frdevinterface_cmd As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        add_sqlparam(frdevinterface_cmd, deviceused)
        add_sqlparam(frdevinterface_cmd, interface_type)
        Dim frdevintreader As OleDbDataReader = frdevinterface_cmd.ExecuteReader
        If frdevintreader.HasRows Then
            frdevintreader.Read()
            outten = frdevintreader.Item(1)
        End If
        frdevintreader.Close()
        frcmd = Split(frame_query, " ")
        last_val = UBound(frcmd)
        ' The DLCI word is converted to Integer here, so a non-numeric word raises an exception
        ' before any table is touched.
        inst_of_verb = frcmd(4)
        If (prompt = "(config-subif)#") Then
            ' A subinterface must be selected first. Otherwise only response is set and no table
            ' changes.
            If subint_num = "" Then
                response = "Please create the suninterface fiirst"
            Else
                ' Five words mean no options (broadcast 0, frame_type 'NA'). Six words mean
                ' "broadcast" or a frame type. Seven words mean "broadcast" plus a frame type. As
                ' in frame_map_remove, option words are read from scmds.
                If (last_val = 4) Then
                    Dim frinst_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 0 ,frame_type = 'NA' where ref = " & outten & " and subint_num = ?", con)
                    add_sqlparam(frinst_cmd, frcmd(2))
                    add_sqlparam(frinst_cmd, frcmd(3))
                    add_sqlparam(frinst_cmd, subint_num)
                    frinst_cmd.ExecuteNonQuery()
                ElseIf (last_val = 5) Then
                    If (scmds(5) = "broadcast") Then
                        Dim frinst_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 1 ,frame_type = 'NA' where ref = " & outten & " and subint_num = ?", con)
                        add_sqlparam(frinst_cmd, frcmd(2))
                        add_sqlparam(frinst_cmd, frcmd(3))
                        add_sqlparam(frinst_cmd, subint_num)
                        frinst_cmd.ExecuteNonQuery()
                    Else
                        Dim frinst_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 0 ,frame_type = ? where ref = " & outten & " and subint_num = ?", con)
                        add_sqlparam(frinst_cmd, frcmd(2))
                        add_sqlparam(frinst_cmd, frcmd(3))
                        add_sqlparam(frinst_cmd, scmds(5))
                        add_sqlparam(frinst_cmd, subint_num)
                        frinst_cmd.ExecuteNonQuery()
                    End If
                ElseIf (last_val = 6) Then

                    Dim frinst_cmd As OleDbCommand = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & inst_of_verb & "',broadcast = 1 ,frame_type = ? where ref = " & outten & " and subint_num = ? ", con)
                    add_sqlparam(frinst_cmd, frcmd(2))
                    add_sqlparam(frinst_cmd, frcmd(3))
                    add_sqlparam(frinst_cmd, scmds(6))
                    add_sqlparam(frinst_cmd, subint_num)
                    frinst_cmd.ExecuteNonQuery()
                End If
            End If
        ElseIf (prompt = "(config-if)#") Then
            ' Lists every DLCI already mapped on this device and the interface named by ifacetype,
            ' including subinterface rows, so a duplicate DLCI is refused before the insert.
            Dim frmvercmd As OleDbCommand = New OleDbCommand("SELECT " & frmaptble & ".dlci_num FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
            add_sqlparam(frmvercmd, deviceused)
            add_sqlparam(frmvercmd, ifacetype)
            frdevintreader = frmvercmd.ExecuteReader
            Do While frdevintreader.Read
                ' dlci_num is written as quoted text, so this compares a text value with an
                ' Integer through implicit conversion. A stored "102" matches DLCI 102.
                If frdevintreader.Item(0) = inst_of_verb Then
                    response = "This DLCI number has been assigned,Please choose another DLCI number"
                    frdevintreader.Close()
                    Exit Sub
                End If
            Loop
            frdevintreader.Close()
            If (last_val = 4) Then
                ' subint_num -1 and 'NA' for the subinterface address and mask mark the row as
                ' interface-level. frame_map_remove relies on these exact values to find the row
                ' again.
                Dim frmaptbladd As OleDbCommand = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & inst_of_verb & "',0,'NA','" & outten & "')", con)
                add_sqlparam(frmaptbladd, frcmd(2))
                add_sqlparam(frmaptbladd, frcmd(3))
                frmaptbladd.ExecuteNonQuery()
            ElseIf (last_val = 5) Then
                If (scmds(5) = "broadcast") Then
                    Dim frmaptbladd As OleDbCommand = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & inst_of_verb & "',1,'NA','" & outten & "')", con)
                    add_sqlparam(frmaptbladd, frcmd(2))
                    add_sqlparam(frmaptbladd, frcmd(3))
                    frmaptbladd.ExecuteNonQuery()
                Else
                    Dim frmaptbladd As OleDbCommand = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & inst_of_verb & "',0,?,'" & outten & "')", con)
                    add_sqlparam(frmaptbladd, frcmd(2))
                    add_sqlparam(frmaptbladd, frcmd(3))
                    add_sqlparam(frmaptbladd, scmds(5))
                    frmaptbladd.ExecuteNonQuery()
                End If
            ElseIf (last_val = 6) Then
                Dim frmaptbladd As OleDbCommand = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,subint_ip,subint_mask,protocol_name,dest_ipadd,dlci_num,broadcast,frame_type,ref) VALUES (-1,'NA','NA', ?, ?,'" & inst_of_verb & "',1,?,'" & outten & "')", con)
                add_sqlparam(frmaptbladd, frcmd(2))
                add_sqlparam(frmaptbladd, frcmd(3))
                add_sqlparam(frmaptbladd, scmds(6))
                frmaptbladd.ExecuteNonQuery()
            End If
        End If
    End Sub
End Module
