' Carries out router and switch configuration commands against database tables reached through the
' shared OleDb connection con, for the device named by deviceused. Network commands work out each
' interface's network address from its stored IP and mask. They then mark the matching rows with
' the protocol letter in prot_used, or with 'd' to remove them; for OSPF, update_ospfnetworknum
' also records area numbers and spreads the backbone-connection flags. Router commands set
' prot_used and take that protocol and the NAT settings off the whole device. VLAN commands first
' check the device's VTP mode in a variables table that has one column per device, then add, name
' or delete vlan_info rows keyed by the device number from functoret_finddeviceid. Results reach
' the caller only through module fields such as response, prompt, cmdfnd and intvlan_num, and
' vlan_add1 needs "vlan N" before "name" so that intvlan_num is set.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Net.NetworkInformation
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema

Partial Module modciscocp

    ''' <summary>
    ''' Puts the device's interfaces in the given network under the protocol in use, or, with
    ''' disable set ("no network"), takes them out of it ('d').
    ''' </summary>
    Private Sub protocol_enable(ByVal given_net_num As String, Optional ByVal wild_mask As String = "", Optional ByVal area_id As Integer = 0, Optional ByVal disable As Boolean = False)

        Dim ss(3), devbsnum As String
        Dim bnr As String
        Dim wmr(3) As String

        Dim numr() As String
        Dim dbnm() As String

        Dim i, j, k As Integer
        Dim tttav As Integer
        Dim NetClass As String
        'checks the device in    device_table

        Dim dncmd As OleDbCommand
        ' Rows always come from riptbl, even when prot_used selects another table, and the IP read
        ' here is then the key into the OSPF, EIGRP or BGP table, so those tables must hold the
        ' same IP strings.
        dncmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" &
                                 riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble &
                                 " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" &
                                 riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        dncmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim ddr As OleDbDataReader
        ddr = dncmd.ExecuteReader()
        While ddr.Read()
            devbsnum = ddr.Item(1)
            NetClass = ddr.Item(2)

            numr = Split(devbsnum, ".")
            dbnm = Split(NetClass, ".")
            ' Only addresses with exactly four dot-separated parts are processed; any other row is
            ' passed over without a change.
            If UBound(numr) = 3 Then
                For tttav = 0 To UBound(numr)
                    ss(tttav) = numr(tttav) And dbnm(tttav)
                Next
                bnr = ss(0) & "." & ss(1) & "." & ss(2) & "." & ss(3)
                If prot_used = "o" Then
                    ' For OSPF, disabling only marks the row 'd', while enabling goes through
                    ' update_ospfnetworknum so the area number and the backbone flags are set as
                    ' well.
                    If given_net_num = bnr And disable Then
                        Dim updcomd As New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'd' where ip = ? ", con)
                        updcomd.Parameters.AddWithValue("@ip", devbsnum)
                        updcomd.ExecuteNonQuery()
                    ElseIf given_net_num = bnr Then
                        update_ospfnetworknum(devbsnum, area_id)
                    End If
                ElseIf prot_used = "r" Then
                    If given_net_num = bnr Then
                        Dim updcomd As OleDbCommand
                        ' The value written is the protocol's own letter when enabling and 'd'
                        ' when disabling.
                        updcomd = New OleDbCommand("UPDATE " & riptbl & " SET  nw_protocol  = '" & If(disable, "d", "r") & "'" & " where " & "ip" & " = ? ", con)
                        updcomd.Parameters.AddWithValue("@ip", devbsnum)
                        updcomd.ExecuteNonQuery()
                    End If
                ElseIf prot_used = "e" Then
                    If given_net_num = bnr Then
                        Dim updcomd As OleDbCommand
                        updcomd = New OleDbCommand("UPDATE " & eiiptbl & " SET  nw_protocol  = '" & If(disable, "d", "e") & "'" & " where " & "ip" & " = ? ", con)
                        updcomd.Parameters.AddWithValue("@ip", devbsnum)
                        updcomd.ExecuteNonQuery()
                    End If
                ElseIf prot_used = "b" Then
                    If given_net_num = bnr Then
                        Dim updcomd As OleDbCommand
                        ' The BGP table is matched on ip_add rather than ip, and both enabling and
                        ' disabling rewrite as_number with the current aut_sysnum.
                        updcomd = New OleDbCommand("update " & bgpiptbl & " set nw_protocol = '" & If(disable, "d", "b") & "' ,as_number=" & aut_sysnum & " where ip_add=?", con)
                        updcomd.Parameters.AddWithValue("@ip_add", devbsnum)
                        updcomd.ExecuteNonQuery()
                    End If
                End If
            End If
        End While
        ddr.Close()
    End Sub

    ''' <summary>
    ''' Marks one OSPF interface as enabled in area arid and copies that area to the linked
    ''' interface on the neighbouring device. It then sets con_to_backbone and nxt_con_to_backbone
    ''' for the areas that this device joins to area 0.
    ''' </summary>
    Private Sub update_ospfnetworknum(ByVal ospfipadd As String, ByVal arid As Integer)
        Dim dr As OleDbDataReader
        Dim dname As OleDbCommand

        Dim rid As Integer
        Dim marea As Integer
        Dim s1 As String = ""
        Dim s2 As String = ""

        Dim ospf_area_conditioncmd As OleDbCommand
        ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'o'" & ",int_area_num = '" & arid & "' " & " where " & "ip" & " = ? ", con)
        ospf_area_conditioncmd.Parameters.AddWithValue("@ip", ospfipadd)
        ospf_area_conditioncmd.ExecuteNonQuery()

        ' Columns 5 and 6 of the row are read by position: column 5 is looked up as a device name
        ' and column 6 as an interface name on that device, and an empty value or "UA" means there
        ' is no such link.
        dname = New OleDbCommand("SELECT * from " & osiptbl & " where ip = ? ", con)
        dname.Parameters.AddWithValue("@ip", ospfipadd)
        dr = dname.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            s1 = dr.Item(5)
            s2 = dr.Item(6)
        End If

        dr.Close()

        ' When the row names another device, that device's dev_no (the first column of rdevtble)
        ' becomes rid; if the name is not found, rid stays 0 and the update below only matches
        ' rows with ref 0.
        If s1 <> "" And s1 <> "UA" Then
            dname = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            dname.Parameters.AddWithValue("@dev_name", s1)
            dr = dname.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                rid = dr.Item(0)
            End If
            dr.Close()

            If s2 <> "" And s2 <> "UA" Then
                ' The linked interface on the other device stores this area as its next area, so
                ' both ends of the link know both areas.
                ospf_area_conditioncmd =
                    New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_int_area_num  = '" & arid & "'" & " where " &
                                     "int_name" & " = ? and ref = " & rid, con)
                ospf_area_conditioncmd.Parameters.AddWithValue("@int_name", s2)
                ospf_area_conditioncmd.ExecuteNonQuery()
            End If

        End If

        ' Adding an area-0 network marks every area number found on this device's interfaces,
        ' except -1, as connected to the backbone in all devices' rows, both as own area and as
        ' next area; a device with interfaces in areas 0 and 2 flags every area-2 row.
        If arid = 0 Then
            dname = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            dname.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

            dr = dname.ExecuteReader()
            While dr.Read()
                marea = dr.Item(1)
                If marea <> -1 Then
                    ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true" & " where " & "int_area_num" & " = " & marea, con)
                    ospf_area_conditioncmd.ExecuteNonQuery()
                    ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true" & " where " & "nxt_int_area_num" & " = " & marea, con)
                    ospf_area_conditioncmd.ExecuteNonQuery()
                End If

            End While
            dr.Close()
            ' The area-0 case ends here, so the steps below run only for non-zero areas.
            Exit Sub
        End If

        dname = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        dname.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        dr = dname.ExecuteReader()
        ' If this device also has an interface in area 0, area arid is flagged everywhere; adding
        ' area 1 on a router with an area-0 interface flags all area-1 rows.
        While dr.Read()
            If dr.Item(1) = 0 Then
                ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true" & " where " & "int_area_num" & " = " & arid, con)
                ospf_area_conditioncmd.ExecuteNonQuery()
                ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true" & " where " & "nxt_int_area_num" & " = " & arid, con)
                ospf_area_conditioncmd.ExecuteNonQuery()
            End If

        End While
        dr.Close()

        ' Whether or not the step above applied, if any row already in area arid, on any device,
        ' is flagged, the flag is spread to every row of that area and to the rows whose next area
        ' is arid.
        dname =
            New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num], [" & osiptbl &
            "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" &
            osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & arid & " ", con)

        dr = dname.ExecuteReader()
        While dr.Read()
            If dr.Item(2) = True Then
                ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true" & " where " & "int_area_num" & " = " & arid, con)
                ospf_area_conditioncmd.ExecuteNonQuery()

                ospf_area_conditioncmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true" & " where " & "nxt_int_area_num" & " = " & arid, con)
                ospf_area_conditioncmd.ExecuteNonQuery()
            End If

        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Stores mode as this device's vtp_mode in the variables table, where each row is one
    ''' Config_Variable and each device has a column named after it; nothing is written if no column
    ''' matches deviceused, ignoring case.
    ''' </summary>
    Private Sub vtpmode_insert(ByVal mode As String)
        Dim cmdvlan As OleDbCommand
        Dim tload As New DataTable
        Dim co As OleDbDataAdapter
        Dim col1 As DataColumn
        Dim devcolm As String = ""
        co = New OleDbDataAdapter("SELECT * from " & rvblestble, con)
        co.Fill(tload)
        For Each col1 In tload.Columns
            devcolm = col1.ColumnName
            If StrComp(devcolm, deviceused, vbTextCompare) = 0 Then
                Exit For
            End If
        Next
        ' When no column matched, devcolm is left holding the last column name after the loop, so
        ' the name is compared again before anything is written.
        If StrComp(devcolm, deviceused, vbTextCompare) <> 0 Then Exit Sub

        cmdvlan = New OleDbCommand("UPDATE " & rvblestble & " SET " & devcolm & " = ? where Config_Variable = 'vtp_mode' ", con)
        cmdvlan.Parameters.AddWithValue("@mode", If(mode, ""))
        cmdvlan.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Passes a VLAN command to vlan_add when the device's VTP mode is anything but client; in
    ''' client mode only the response is set.
    ''' </summary>
    Private Sub condfor_switchvlancommand()
        Dim cond As Boolean = vtpmode_check()
        If cond Then
            vlan_add(query_rec, scmds(0), scmds(1))
        Else
            response = "switch should be either in server or transparent mode to configure vlan"
        End If
    End Sub

    ''' <summary>
    ''' Makes the same check as condfor_switchvlancommand but passes the command to vlan_add1, and
    ''' on refusal also puts the prompt back to global configuration.
    ''' </summary>
    Private Sub condfor_switchvlancommand1()
        Dim cond As Boolean = vtpmode_check()
        If cond Then
            vlan_add1(query_rec, scmds(0), scmds(1))
        Else
            response = "switch should be either in server or transparent mode to configure vlan"
            prompt = "(config)#"
        End If
    End Sub

    ''' <summary>
    ''' Handles VLAN commands given one step at a time: "vlan N" or "vlan A-B" creates VLANs for
    ''' this device, "name X" renames the VLAN last created by "vlan N" through intvlan_num, and "no
    ''' vlan N" deletes one and moves the ports that used it back to VLAN 1.
    ''' </summary>
    Private Sub vlan_add1(ByVal vlancmd As String, ByVal vlancmd1 As String, ByVal vlancmd2 As String)
        Dim fond As Boolean
        Dim lwb, upb As Integer
        Dim cmdvlan As OleDbCommand

        Dim v_nam As String = ""
        Dim vnum, vlan_refdevice As Integer
        Dim term() As String
        Dim rec As OleDbDataReader
        Dim vlancol As String = ""


        ' The device number ties every vlan_info row to this device; it is 0 when the device is in
        ' neither device table.
        vlan_refdevice = functoret_finddeviceid()

        term = Split(vlancmd)

        If vlancmd1 = "vlan" Then
            ' Only a single argument is handled; "vlan" with no number or with extra words goes
            ' straight to Exit Sub and changes nothing.
            If UBound(term) = 1 Then
                Dim vlanstr() As String
                Dim l_b, u_b, i As Integer
                Dim strchar As Integer = 0
                strchar = InStr(term(1), "-")
                If strchar = 0 Then
                    vnum = CInt(term(1))
                    cmdvlan = New OleDbCommand("SELECT * from vlan_info", con)
                    rec = cmdvlan.ExecuteReader()
                    fond = False
                    While rec.Read()
                        If vnum = rec.Item(0) And vlan_refdevice = rec.Item(2) Then
                            fond = True
                            Exit While
                        End If
                    End While
                    rec.Close()
                    If Not fond And vnum <> 1 Then
                        ' intvlan_num records the new VLAN so that a following "name" command
                        ' knows which row to rename; it is set to 0 whenever the number is
                        ' refused.
                        intvlan_num = vnum
                        cmdvlan = New OleDbCommand("INSERT INTO vlan_info (vlan_num,ref_dev) VALUES ( " & vnum & "," & vlan_refdevice & ")", con)
                        cmdvlan.ExecuteNonQuery()

                    ElseIf Not fond And vnum = 1 Then
                        intvlan_num = 0
                        response = "VLAN " & vnum & "is the default vlan give a different number"
                    ElseIf fond Then
                        intvlan_num = 0
                        response = "This Vlan number already exists,give a different number"
                        prompt = "(config)#"
                    End If
                ElseIf strchar > 0 Then
                    ' A range such as "10-12" is split into its two bounds; intvlan_num is not
                    ' changed here, so a later "name" still refers to the last single VLAN.
                    vlanstr = Split(term(1), "-")
                    l_b = CInt(vlanstr(0))
                    u_b = CInt(vlanstr(1))
                    ' The bounds are inclusive, so "10-12" adds 10, 11 and 12. The default VLAN 1
                    ' and numbers that already exist on this device are skipped.
                    For i = l_b To u_b
                        If i <> 1 And check_vlan_numberexists(i, vlan_refdevice) = False Then
                            cmdvlan = New OleDbCommand("INSERT INTO vlan_info (vlan_num,ref_dev) VALUES ( " & i & "," & vlan_refdevice & ")", con)
                            cmdvlan.ExecuteNonQuery()

                        End If
                    Next
                End If
            End If
            Exit Sub
        End If

        If vlancmd1 = "name" Then
            ' Only the first word after "name" is stored. After a refused "vlan" command
            ' intvlan_num is 0, so the update then targets VLAN 0 on this device.
            v_nam = term(1)
            cmdvlan = New OleDbCommand("update vlan_info set vlan_name=? where ref_dev=" & vlan_refdevice & " and vlan_num=" & intvlan_num, con)
            cmdvlan.Parameters.AddWithValue("@vlan_name", v_nam)
            cmdvlan.ExecuteNonQuery()
            Exit Sub
        End If
        If vlancmd1 = "no" And vlancmd2 = "vlan" Then
            vnum = CInt(term(2))
            cmdvlan = New OleDbCommand("SELECT * from vlan_info  ", con)
            rec = cmdvlan.ExecuteReader()
            fond = False
            While rec.Read()
                ' The match is on the number and this device, and the delete removes that number
                ' for this device only.
                If vnum = rec.Item(0) And vlan_refdevice = rec.Item(2) Then
                    fond = True
                    Exit While
                End If
            End While
            rec.Close()
            If fond Then
                ' The delete runs only if the VLAN exists, but the port reset below runs in either
                ' case.
                cmdvlan = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & vnum & " and ref_dev = " & vlan_refdevice, con)
                cmdvlan.ExecuteNonQuery()
            End If

            Dim ccdata As New DataTable
            Dim co As OleDbDataAdapter
            Dim crow As DataRow
            Dim col1 As DataColumn
            Dim j As Integer
            ' Ports FastEthernet0/1 to 0/12 are checked. Each port's VLAN is a row named like
            ' FastEthernet0/5_vlan with one column per device, and a port still in the deleted
            ' VLAN is put back in VLAN 1. int_port is a module field, so it keeps the last port
            ' name afterwards.
            For j = 1 To 12
                int_port = "FastEthernet0/" & j & "_vlan"
                co = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
                co.Fill(ccdata)
                For Each crow In ccdata.Rows
                    For Each col1 In ccdata.Columns
                        If StrComp(col1.ColumnName, deviceused, vbTextCompare) = 0 Then
                            vlancol = col1.ColumnName
                            ' A cell holding a different VLAN ends the scan of that row's columns,
                            ' so that port keeps its VLAN.
                            If CInt(crow.Item(col1)) <> vnum Then
                                Exit For
                            End If
                            cmdvlan = New OleDbCommand("UPDATE " & rvblestble & " SET " & vlancol & " = 1 where Config_Variable = '" & int_port & "' ", con)
                            cmdvlan.ExecuteNonQuery()
                            GoTo outoftheloop
                        End If
                    Next
                    ' Only the first row of the port's result is examined, whether or not a device
                    ' column matched.
                    Exit For
                Next
outoftheloop:
                ' Fill appends to ccdata, so its rows are cleared before the next port's query;
                ' without this, an earlier port's row would be checked again.
                ccdata.Rows.Clear()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scans every vlan_info row and reports whether number intvalnum exists for device ref_dev,
    ''' taking the number from column 0 and the device from column 2; an empty table gives False.
    ''' </summary>
    Private Function check_vlan_numberexists(ByVal intvalnum As Integer, ByVal ref_dev As Integer) As Boolean
        Dim cmdvlan1 As OleDbCommand
        Dim rec1 As OleDbDataReader
        Dim fond As Boolean
        cmdvlan1 = New OleDbCommand("SELECT * from vlan_info  ", con)
        rec1 = cmdvlan1.ExecuteReader()
        fond = False
        While rec1.Read()
            If intvalnum = rec1.Item(0) And ref_dev = rec1.Item(2) Then
                fond = True
                Exit While
            End If
        End While
        rec1.Close()
        Return fond
    End Function

    ''' <summary>
    ''' Returns the device's number from rdevtble by name. If that table lacks the name, it falls
    ''' back to the first column of the device table, matched on Device_Name, and returns 0 when
    ''' neither table has it.
    ''' </summary>
    Private Function functoret_finddeviceid() As Integer
        Dim devnum As Integer = 0
        Dim cmdvlan1, cmdvlan As OleDbCommand
        Dim rec1 As OleDbDataReader
        cmdvlan1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdvlan1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rec1 = cmdvlan1.ExecuteReader()
        If rec1.HasRows Then
            rec1.Read()
            devnum = rec1.Item(0)
        Else
            cmdvlan = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmdvlan.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            ' rec1 is reused, so the first reader is closed here and the second one by the Close
            ' below.
            rec1.Close()
            rec1 = cmdvlan.ExecuteReader()
            If rec1.HasRows Then
                rec1.Read()
                devnum = rec1.Item(0)
            End If

        End If
        rec1.Close()


        Return devnum
    End Function

    ''' <summary>
    ''' Handles the one-line forms "vlan N" and "vlan N name X" by inserting the VLAN with a name
    ''' for this device and setting the response. For "no vlan N" it deletes the VLAN and returns
    ''' its ports to VLAN 1 exactly as vlan_add1 does.
    ''' </summary>
    Sub vlan_add(ByVal vlancmd As String, ByVal vlancmd1 As String, ByVal vlancmd2 As String)
        Dim cmdvlan As OleDbCommand

        Dim fond As Boolean
        Dim vnum As Integer
        Dim v_nam As String = ""
        Dim vlan_refdevice As Integer
        Dim term() As String
        Dim rec As OleDbDataReader
        Dim vlancol As String = ""

        vlan_refdevice = functoret_finddeviceid()

        term = Split(vlancmd)

        If vlancmd1 = "vlan" Then
            If UBound(term) = 1 Then
                ' With no name given, the default is VLAN plus the number padded to four digits:
                ' for 10, Len is 2, the loop runs for 2 and 3 and gives VLAN0010; for 1000 the
                ' loop does not run, which gives VLAN1000.
                vnum = CInt(term(1))
                v_nam = CStr(vnum)
                Dim v_l As Integer = Len(v_nam)
                For I As Integer = v_l To 3
                    v_nam = "0" & v_nam
                Next
                v_nam = "VLAN" & v_nam
            ElseIf UBound(term) = 3 Then
                vnum = CInt(term(1))
                v_nam = term(3)
            Else
                ' Any other word count marks the command as not found and changes nothing.
                cmdfnd = False
                Exit Sub
            End If

            cmdvlan = New OleDbCommand("SELECT * from vlan_info", con)
            rec = cmdvlan.ExecuteReader()
            fond = False
            While rec.Read()
                If vnum = rec.Item(0) And vlan_refdevice = rec.Item(2) Then
                    fond = True
                    Exit While
                End If
            End While
            rec.Close()
            ' VLAN 1 is never inserted, and a number that already exists for this device is
            ' refused with a message.
            If Not fond And vnum <> 1 Then
                cmdvlan = New OleDbCommand("INSERT INTO vlan_info (vlan_num,vlan_name,ref_dev) VALUES ( " & vnum & ",?," & vlan_refdevice & ")", con)
                cmdvlan.Parameters.AddWithValue("@vlan_name", v_nam)
                cmdvlan.ExecuteNonQuery()
                ' Chr(13) & Chr(10) puts the name on its own line in the response.
                response = "VLAN  " & vnum & "  added" & Chr(13) & Chr(10) & "    Name: " & v_nam
            ElseIf Not fond And vnum = 1 Then
                response = "VLAN " & vnum & "is the default vlan give a different number"

            ElseIf fond Then
                response = "This Vlan number already exists,give a different number"

            End If
            Exit Sub
        End If
        If vlancmd1 = "no" And vlancmd2 = "vlan" Then
            vnum = CInt(term(2))
            cmdvlan = New OleDbCommand("SELECT * from vlan_info  ", con)
            rec = cmdvlan.ExecuteReader()
            fond = False
            While rec.Read()
                ' The match is on the number and this device, and the delete removes that number
                ' for this device only.
                If vnum = rec.Item(0) And vlan_refdevice = rec.Item(2) Then
                    fond = True
                    Exit While
                End If
            End While
            rec.Close()
            If fond Then
                cmdvlan = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & vnum & " and ref_dev = " & vlan_refdevice, con)
                cmdvlan.ExecuteNonQuery()
            End If

            Dim ccdata As New DataTable
            Dim co As OleDbDataAdapter
            Dim crow As DataRow
            Dim col1 As DataColumn
            Dim j As Integer
            ' This is the same port reset as in vlan_add1: ports 1 to 12, first row only, device
            ' column matched without regard to case, and the table cleared between ports.
            For j = 1 To 12
                int_port = "FastEthernet0/" & j & "_vlan"
                co = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
                co.Fill(ccdata)
                For Each crow In ccdata.Rows
                    For Each col1 In ccdata.Columns
                        If StrComp(col1.ColumnName, deviceused, vbTextCompare) = 0 Then
                            vlancol = col1.ColumnName
                            If CInt(crow.Item(col1)) <> vnum Then
                                Exit For
                            End If
                            cmdvlan = New OleDbCommand("UPDATE " & rvblestble & " SET " & vlancol & " = 1 where Config_Variable = '" & int_port & "' ", con)
                            cmdvlan.ExecuteNonQuery()
                            GoTo outoftheloop
                        End If
                    Next
                    Exit For
                Next
outoftheloop:
                ccdata.Rows.Clear()
            Next

        End If

    End Sub

    ''' <summary>
    ''' Reads this device's cell in the vtp_mode row and returns False for "client" in any letter
    ''' case and True for any other value. Only the first row is checked, and with no such row or no
    ''' matching column the function ends without Return and so yields False.
    ''' </summary>
    Private Function vtpmode_check() As Boolean
        Dim co As OleDbDataAdapter
        Dim tload As New DataTable
        Dim row As DataRow, col1 As DataColumn
        co = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        co.Fill(tload)
        For Each row In tload.Rows
            For Each col1 In tload.Columns
                If StrComp(col1.ColumnName, deviceused, vbTextCompare) = 0 Then
                    If StrComp(row.Item(col1), "client", vbTextCompare) = 0 Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next
            Exit For
        Next

    End Function
    Private Sub condfor_nonetworkcommand()
        Dim wnmom() As String
        wnmom = Split(query_rec)
        network_num = wnmom(2)

        If prot_used = "r" Or prot_used = "e" Or prot_used = "b" Then
            If UBound(wnmom) > 2 Then
                cmdfnd = False
            Else
                ' When disabling these protocols, protocol_enable reads neither the mask nor the
                ' area, so only the network number decides which rows get 'd'.
                protocol_enable(network_num, CStr(0), 0, True)
            End If
        ElseIf prot_used = "o" Then
            If UBound(wnmom) < 5 Then
                cmdfnd = False
            Else
                ' wild_mask and area_id are module fields, so they keep these values after the
                ' command.
                wild_mask = wnmom(3)
                area_id = area_to_int(wnmom(5))
                ' Only the interfaces in this network leave the protocol.
                protocol_enable(network_num, wild_mask, area_id, True)

            End If
        End If

    End Sub

    ''' <summary>
    ''' The third command word picks the protocol letter stored in prot_used, which later network
    ''' commands read; any other word leaves prot_used as it was, and protocol_disable then acts on
    ''' that earlier value.
    ''' </summary>
    Private Sub condfor_routingprotocol()
        Dim nwg As String = scmds(2)
        Select Case nwg
            Case "rip"
                prot_used = "r"
            Case "ospf"
                prot_used = "o"
            Case "eigrp"
                prot_used = "e"
            Case "bgp"
                prot_used = "b"
        End Select
        protocol_disable()
    End Sub
    ''' <summary>
    ''' Takes the protocol in prot_used off every interface of this device and marks the device's
    ''' NAT entries 'd' as well.
    ''' </summary>
    Private Sub protocol_disable()
        Dim ref_no As Integer = 0
        Dim dbip As String

        'checks the device in    device_table
        Dim dncmd As OleDbCommand
        ' The device number comes from the first row joined with riptbl, so the device must have
        ' at least one row there even when another protocol's table is the one updated.
        dncmd =
            New OleDbCommand(
                "SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ref] FROM " & rdevtble & " INNER JOIN " & riptbl &
                "" & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble &
                "].[dev_name] = ? ", con)
        dncmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dnr As OleDbDataReader
        dnr = dncmd.ExecuteReader()
        dnr.Read()
        ref_no = dnr.Item(1)
        dnr.Close()


        If prot_used = "r" Then

            Dim updcomd As OleDbCommand
            ' ref is the device number, so the update covers all interfaces of the device, unlike
            ' protocol_enable, which matches one network.
            updcomd = New OleDbCommand("UPDATE " & riptbl & " SET  nw_protocol  = 'd'" & " where " & "ref" & " = " & ref_no, con)
            updcomd.ExecuteNonQuery()

        ElseIf prot_used = "o" Then
            Dim updcomd As OleDbCommand
            updcomd = New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'd'" & " where " & "ref" & " = " & ref_no, con)
            updcomd.ExecuteNonQuery()

        ElseIf prot_used = "e" Then
            Dim updcomd As OleDbCommand
            updcomd = New OleDbCommand("UPDATE " & eiiptbl & " SET  nw_protocol  = 'd'" & " where " & "ref" & " = " & ref_no, con)
            updcomd.ExecuteNonQuery()
            ' For EIGRP the device's rows in eigrp_asnum are deleted as well.
            updcomd = New OleDbCommand("delete * from eigrp_asnum where dev_no = " & ref_no, con)
            updcomd.ExecuteNonQuery()
        ElseIf prot_used = "b" Then
            Dim updcomd As OleDbCommand
            updcomd = New OleDbCommand("UPDATE " & bgpiptbl & " SET  nw_protocol  = 'd'" & " where " & "ref" & " = " & ref_no, con)
            updcomd.ExecuteNonQuery()

        End If

        ' The NAT updates run for every value of prot_used, including one not matched above.
        Dim dnat As OleDbCommand
        dnat =
            New OleDbCommand(
                "UPDATE " & tbl_nat_inout & " SET  in_gl_rprot  = 'd',out_gl_rprot  = 'd' where ref = " & ref_no, con)
        dnat.ExecuteNonQuery()

        dnat =
            New OleDbCommand(
                "UPDATE nat_pool SET  glob_port  = 'd' where dev_ref = " &
                ref_no, con)
        dnat.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Expands an interface range into ports: with "0/1" as the fourth word and "5" as the sixth,
    ''' ports 1 to 5 are filled into ifacetype_range and int_prot_range, indexed by the port number
    ''' itself. Entry 3, for example, gets the scmds(2) prefix followed by 0/3, and "0/3". Entries
    ''' outside the range are left unchanged, and the module fields ts2 and ts3 keep the bounds.
    ''' </summary>
    Public Sub interface_range_gen()
        Dim osmd() As String, osmd1, osmd2 As String
        Dim i As Integer
        osmd = Split(query_rec)
        osmd1 = osmd(3)
        osmd2 = osmd(5)
        ' The start port is the number after the slash, and the slot before it is ignored, because
        ' the stored names always use 0/.
        ts2 = (Split(osmd1, "/"))(1)
        ts3 = CInt(osmd2)
        For i = ts2 To ts3
            ifacetype_range(i) = scmds(2) & "0/" & i
            int_prot_range(i) = "0/" & i
        Next

    End Sub

End Module
