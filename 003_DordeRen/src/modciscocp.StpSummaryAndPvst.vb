' These routines produce Cisco-style CLI and show-command text for the device named in deviceused,
' from the topology tables reached through the shared connection con. Most of them write their
' result into the module-level buffer1, replacing what was there before, so a caller must read
' buffer1 after each call. The spanning-tree routines work in stages: proctosel_desport_forpvst
' clears temppvst and walks the device's VLANs, condfor_pvst1 fills temppvst with root, designated
' and root-port rows for one VLAN, and the display routines turn tempstp and temppvst into
' summaries. display_stp_summary1 passes its VLAN roots and switch mode to display_stpsummary,
' which adds header fields and port tables from helper functions.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Module modciscocp

#Region "get the Neighbor Interface IP Addresses in a Collection"
    Private Function functoret_alladdressofneg(ByVal dev_id As Integer) As String

        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader
        ' The array always keeps one empty slot at its end; each stored address fills that slot
        ' and then grows the array by one, so the real count is UBound.
        Dim NBRIPADDR(0) As String
        cm = New OleDbCommand("select ip from " + riptbl + " where ref=" & dev_id, con)
        dr = cm.ExecuteReader()
        Dim tempipaddr As String

        While dr.Read()
            tempipaddr = dr(0)
            If tempipaddr <> "UA" Then
                NBRIPADDR(UBound(NBRIPADDR)) = tempipaddr
                ReDim Preserve NBRIPADDR(UBound(NBRIPADDR) + 1)
            End If
        End While
        dr.Close()
        tempipaddr = ""
        ' UBound of 0 means only the empty placeholder exists, so nothing is joined.
        If UBound(NBRIPADDR) > 0 Then

            For i As Integer = 0 To UBound(NBRIPADDR) - 1
                tempipaddr = tempipaddr + NBRIPADDR(i) + " "
            Next i
        End If

        Return tempipaddr

    End Function
#End Region

#Region "get the Neighbor Router Id Address"

    ''' <summary>
    ''' Finds the first riptbl row of the given device whose next hop is the current device and
    ''' returns its IP and interface name as "ip#interface". When no row matches, the function
    ''' result is never assigned, so it returns Nothing.
    ''' </summary>
    Private Function functo_retldpneighboripaddr(ByVal dev_id As Integer) As String
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        cm = New OleDbCommand("select int_name,ip,next_hop_intname from " + riptbl + " where next_hop_devname=? and ref=" & dev_id, con)
        cm.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
        dr = cm.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            functo_retldpneighboripaddr = dr(1) & "#" & dr(0)
        End If
        dr.Close()
    End Function
#End Region

#Region "Gets The Details of MPLS Interface of the Device"
    ''' <summary>
    ''' Writes an MPLS interface table for the current device into buffer1, or a not-configured
    ''' message when the device has no MPLS_prot_det rows.
    ''' </summary>
    Private Sub mpls_interface_det()
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ints_ip As String
        Dim tunnel_enable As Boolean
        Dim operational As String
        Dim status_dp As String
        Dim temp As String
        Dim devnum As Integer

        ' If the device name is not found, devnum keeps its default of 0 and the second query runs
        ' with dev_num=0.
        cm = New OleDbCommand("SELECT [" + rdevtble + "].[dev_no]  FROM " + rdevtble + " where [" + rdevtble + "].[dev_name] = ? ", con)
        cm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dr = cm.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            devnum = CInt(dr(0))
        End If
        dr.Close()
        cm = New OleDbCommand("select * from MPLS_prot_det where dev_num=" & devnum, con)
        dr = cm.ExecuteReader()
        If dr.HasRows Then

            temp = "Interface             IP          Tunnel  Operational"
            While dr.Read()
                ints_ip = dr(1)
                ' The stored interface name is converted by functocheck_waninterfaces before it is
                ' printed and used for column width.
                ints_ip = functocheck_waninterfaces(ints_ip)
                tunnel_enable = dr(2)
                status_dp = IIf(IsDBNull(dr(3)), "", dr(3))
                ' Only rows with tunnelling on and a status of empty or "ldp" produce a line; any
                ' other combination is left out of the table.
                If tunnel_enable = True And status_dp = "" Then
                    ' The interface name is padded to 22 characters, so an 8-character name gets
                    ' 14 spaces before the fixed status columns.
                    temp = temp + vbCrLf + ints_ip + Space(22 - Len(ints_ip)) + "Yes         No        Yes"
                ElseIf tunnel_enable = True And status_dp = "ldp" Then
                    temp = temp + vbCrLf + ints_ip + Space(22 - Len(ints_ip)) + "Yes (ldp)   No        Yes"
                End If
            End While
            dr.Close()

        Else
            temp = "MPLS is not configured on the interface or MPLS protocol LDP is not configured"
            dr.Close()
        End If
        buffer1 = temp + vbCrLf

    End Sub
#End Region

#Region "checks for the Encapsulation for the Frame Relay Interface and Writes the CLI Commands"
    ''' <summary>
    ''' Writes frame-relay interface configuration for interface_type on the current device into
    ''' buffer1 and returns True when the device has subinterface map rows for it. Otherwise it
    ''' leaves buffer1 unchanged and returns False.
    ''' </summary>
    Private Function condtocheck_encapsulation_isframe_relay(ByVal showquery As String) As Boolean

        Dim temp As String = ""
        Dim dlci_no, int_ipadd, int_subnet, int_dsc As String
        Dim shutdown As Boolean
        Dim cm1 As OleDbCommand
        Dim dr1 As OleDbDataReader

        Dim cm2 As OleDbCommand
        Dim dr2 As OleDbDataReader
        Dim shut_noshut, deviceout As String
        Dim subint_no As Integer

        Dim temp_encap As String
        Dim int_ipadd1, encapsulation As String
        Dim int_det_flag As Boolean
        Dim temp_str, temp_str1 As String

        Dim da As OleDbDataAdapter
        Dim dt As DataTable = New DataTable

        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        temp_str1 = interface_type
        temp_str1 = functocheck_waninterfaces(temp_str1)
        condtocheck_encapsulation_isframe_relay = False

        ' Joins device, interface and map tables so each row is one subinterface of the named
        ' interface, with number, IP, mask, DLCI, shutdown flag and description.
        da = New OleDbDataAdapter("SELECT " + frmaptble + ".subint_num, " + frmaptble + ".subint_ip, " + frmaptble + ".subint_mask," + frmaptble + ".dlci_num," + frmaptble + ".shutdown," + frmaptble + ".description FROM (" + frdevtble + " INNER JOIN " + friptble + " ON " + frdevtble + ".dev_no = " + friptble + ".ref) INNER JOIN " + frmaptble + " ON " + friptble + ".int_index = " + frmaptble + ".ref where " + frdevtble + ".dev_name = ? and " + friptble + ".int_name =  ? ", con)
        da.SelectCommand.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        da.SelectCommand.Parameters.AddWithValue("@int_name", If(interface_type, ""))

        da.Fill(dt)
        If dt.Rows.Count > 0 Then

            int_det_flag = True
            cm1 = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_name=?", con)
            cm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            cm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            dr1 = cm1.ExecuteReader()

            ' Only the first matching int_det row is read; column 4 of the joined row supplies the
            ' main interface address.
            dr1.Read()

            int_ipadd1 = dr1.Item(4)

            dr1.Close()

            ' The parent interface block always gets frame-relay encapsulation and "no shut"
            ' before any subinterface blocks follow.
            buffer1 = "interface " + temp_str1 + vbCrLf + "ip address " + int_ipadd1 + vbCrLf + "encapsulation frame-relay" + vbCrLf + "no shut" + vbCrLf + "!"

            For Each row As DataRow In dt.Rows

                Dim counter As Integer = CInt(row(0))


                int_ipadd = row(1)
                int_subnet = row(2)
                dlci_no = row(3)
                shutdown = row(4)
                int_dsc = row(5)
                ' A subinterface number of -1 marks a row with no subinterface; for example 3 on
                ' Serial0/0 gives "Serial0/0.3 Point-to-Point".
                If counter = -1 Then
                    temp = temp_str1 + " Sub Interface NA"
                Else
                    temp = temp_str1 + "." & counter & " Point-to-Point"


                End If


                ' "UA" in the address, mask or description is printed as "Unassigned".
                If int_ipadd = "UA" Then int_ipadd = "Unassigned"
                If int_subnet = "UA" Then int_subnet = "Unassigned"

                If int_dsc = "UA" Then int_dsc = "Unassigned"


                If int_ipadd <> "UA" Then
                    int_ipadd = int_ipadd
                End If

                If int_subnet <> "UA" Then
                    int_subnet = int_subnet
                End If

                ' A DLCI of "0" is also printed as "Unassigned".
                If dlci_no = "0" Then
                    dlci_no = "Unassigned"
                Else
                    dlci_no = dlci_no

                End If
                If shutdown = False Then
                    shut_noshut = "shutdown"
                Else
                    shut_noshut = "no shut"

                End If
                If int_dsc <> "UA" Then
                    int_dsc = int_dsc
                End If


                ' Each map row adds one "!"-terminated block, so three rows give three
                ' subinterface blocks after the parent block.
                buffer1 = buffer1 + vbCrLf + "interface " + temp
                buffer1 = buffer1 + vbCrLf + "description " + int_dsc
                buffer1 = buffer1 + vbCrLf + "ip address " + int_ipadd + " mask address " + int_subnet
                buffer1 = buffer1 + vbCrLf + "frame-relay interface-dlci " + dlci_no
                buffer1 = buffer1 + vbCrLf + shut_noshut + vbCrLf + "!"

            Next
            buffer1 = buffer1 + vbCrLf


            condtocheck_encapsulation_isframe_relay = True

        Else
            ' Without map rows, the interface's short encapsulation name is read from int_det.
            cm2 = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cm2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            cm2.Parameters.AddWithValue("@int_name", If(interface_type, ""))

            dr2 = cm2.ExecuteReader()

            If dr2.HasRows Then
                dr2.Read()
                encapsulation = dr2(0)
                dr2.Close()
                If encapsulation = "framerelay" Then
                    showquery = showquery + " framerelay"

                End If
            End If
            ' This path returns False whatever the encapsulation is.
            condtocheck_encapsulation_isframe_relay = False
            dr2.Close()
        End If

        da.Dispose()
    End Function

#End Region

#Region "checks/tos elect the RoutingDevice priority based on SPanning tree Protocol"
    ''' <summary>
    ''' Starts a rebuild of the per-VLAN spanning-tree table for the current device and finds the
    ''' root switch of each of its VLANs.
    ''' </summary>
    Private Sub proctosel_desport_forpvst()
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        Dim rootswitchname As String = ""

        ' temppvst is emptied first so rows from a previous device or run cannot mix with the new
        ' ones.
        cm = New OleDbCommand("delete * from temppvst", con)
        cm.ExecuteNonQuery()
        remove_redundant_connection()

        ' VLAN 0 is skipped, and the rest are read in ascending VLAN order.
        cm = New OleDbCommand("select vlan_num,vlan_name from pvst_info where vlan_num<>0  and devname=? order by vlan_num ", con)
        cm.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr = cm.ExecuteReader()

        While dr.Read()

            Dim spvlannum As Integer = dr(0)

            Dim svlanname As String = dr(1)

            Dim test As String = functofind_rootswitchforpvst(spvlannum)
            Dim ch() As String
            ' The root lookup returns a "#"-separated string whose first field is the root switch
            ' name.
            ch = Split(test, "#")

            ' When the result has no "#", rootswitchname keeps the previous VLAN's root, or stays
            ' "" for the first VLAN.
            If UBound(ch) > 0 Then
                rootswitchname = ch(0)
            End If

            Dim pvst0 As Integer

            pvst0 = functofnddevid(rootswitchname)

            If rootswitchname <> "" Then
            End If
        End While
        dr.Close()

    End Sub
#End Region

#Region "Catering to Spanning tree cases in VLANs"

    ''' <summary>
    ''' Builds temppvst rows for one VLAN, taking brdgdevname as the root bridge. First it marks
    ''' every root port as designated. Then, for each direct neighbor, it marks that neighbor's port
    ''' toward the root as its root port and compares the bridges two hops away by priority and MAC
    ''' address to place further root and designated ports.
    ''' </summary>
    Private Sub condfor_pvst1(ByVal brdgdev_ind As Integer, ByVal brdgdevname As String, ByVal spvlannum As Integer)

        Dim cecount(0) As String
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader
        Dim brddev_indx As Integer
        Dim blkfound As Boolean
        Dim stemp As String
        Dim csdev As String
        Dim routerdevname, stpdevname, counterpart_indx As String
        Dim dr1, dr2 As OleDbDataReader

        Dim value_cmptor1(0) As Long
        Dim addresses_cmp(0) As String
        Dim min_priority, min_macadd As String

        ' First pass: each connected port of the root bridge gets a row with rootswitch and
        ' desport set, and the neighbor name is stored in cecount, which ends with an empty slot.
        cm = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA'", con)
        dr = cm.ExecuteReader()

        While dr.Read()

            cecount(UBound(cecount)) = dr(1)
            cm = New OleDbCommand("insert into temppvst(rootswitch,devname,ports,desport,vlannum) values(" & True & ",?,?," & True & "," & spvlannum & ")", con)
            cm.Parameters.AddWithValue("@devname", If(brdgdevname, ""))
            cm.Parameters.AddWithValue("@ports", dr(0).ToString())
            cm.ExecuteNonQuery()
            ReDim Preserve cecount(UBound(cecount) + 1)
        End While
        dr.Close()


        ' Second pass over the root's direct neighbors, reading each neighbor's own links ordered
        ' by neighbor name.
        For i As Integer = 0 To UBound(cecount) - 1
            brddev_indx = functofnddevid(cecount(i))
            cm = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brddev_indx & " and next_hop_devname<>'UA' order by next_hop_devname", con)

            dr = cm.ExecuteReader()
            While dr.Read()
                blkfound = False
                csdev = dr(1)
                ' The link that leads straight back to the root bridge becomes this neighbor's
                ' root port.
                If csdev = brdgdevname Then
                    cm = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                    cm.Parameters.AddWithValue("@devname", If(cecount(i), ""))
                    cm.Parameters.AddWithValue("@ports", dr(0).ToString())
                    cm.ExecuteNonQuery()
                Else

                    ' If the far device is also a direct neighbor of the root, the link between
                    ' the two first-hop switches is passed on as "device#port" pairs for both
                    ' ends.
                    For j As Integer = 0 To UBound(cecount) - 1

                        If csdev = cecount(j) Then

                            stemp = cecount(i) + "#" & dr(0)
                            routerdevname = csdev + "#" & dr(2)
                            insertupdatestptblforpvst(stemp, routerdevname, spvlannum)
                            blkfound = True
                            Exit For
                        End If
                    Next


                    ' From here brddev_indx is the index of the far device, not of the current
                    ' first-hop neighbor; the later queries depend on that.
                    brddev_indx = functofnddevid(dr(1))
                    ReDim value_cmptor1(0)
                    ReDim addresses_cmp(0)
                    cm = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brddev_indx & " and next_hop_devname<>'UA' order by next_hop_devname", con)

                    dr1 = cm.ExecuteReader()
                    ' For the far device, every link to a root neighbor that has a pvst_info row
                    ' for this VLAN adds that neighbor's priority and MAC address as a candidate,
                    ' in the same order in both arrays.
                    While dr1.Read()
                        For j As Integer = 0 To UBound(cecount) - 1
                            If dr1(1) = cecount(j) Then

                                cm = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                                cm.Parameters.AddWithValue("@devname", dr1(1).ToString())
                                dr2 = cm.ExecuteReader()
                                If dr2.HasRows Then

                                    dr2.Read()
                                    value_cmptor1(UBound(value_cmptor1)) = func_tofindpriority(CStr(dr1(1)), spvlannum)
                                    ReDim Preserve value_cmptor1(UBound(value_cmptor1) + 1)
                                    addresses_cmp(UBound(addresses_cmp)) = functofndmacadd(CStr(dr1(1)))
                                    ReDim Preserve addresses_cmp(UBound(addresses_cmp) + 1)
                                    dr2.Close()
                                    Exit For
                                End If
                                dr2.Close()
                            End If
                        Next
                        ' The far device's link back to the current neighbor becomes a designated
                        ' port on the neighbor's side, using the neighbor's interface name from
                        ' next_hop_intname.
                        If dr1(1) = cecount(i) Then

                            cm = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                            cm.Parameters.AddWithValue("@devname", dr1(1).ToString())
                            cm.Parameters.AddWithValue("@ports", dr1(2).ToString())
                            cm.ExecuteNonQuery()
                        End If
                    End While

                    dr1.Close()

                    Dim priority As Long

                    ' The lowest priority among the candidates wins; the empty slot at the end is
                    ' never compared. With no candidates the placeholder 0 remains.
                    priority = value_cmptor1(0)


                    ' The last slot is always the empty placeholder and is excluded.
                    For counter As Integer = 0 To UBound(value_cmptor1) - 1

                        If value_cmptor1(counter) < priority Then
                            priority = value_cmptor1(counter)
                        End If

                    Next


                    ' A minimum of 0 or 32768 is treated as the default priority and the winner is
                    ' chosen by the lowest MAC string instead, e.g. candidates at 32768 and 32768
                    ' fall through to the MAC comparison.
                    If priority = 0 Or priority = 32768 Then

                        priority = 32768

                        min_macadd = addresses_cmp(0)

                        For counter As Integer = 0 To UBound(addresses_cmp) - 1
                            If addresses_cmp(counter) < min_macadd Then
                                min_macadd = addresses_cmp(counter)
                            End If
                        Next counter

                        ' The winning MAC is mapped back to a switch name; only when it is the
                        ' current first-hop neighbor does the far device get its root port toward
                        ' it.
                        cm = New OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
                        cm.Parameters.AddWithValue("@mac_addr", If(min_macadd, ""))
                        dr1 = cm.ExecuteReader()
                        If dr1.HasRows Then

                            dr1.Read()
                            If dr1(0) = cecount(i) Then

                                ' The far device's port facing the neighbor is read from temptbl
                                ' and stored as the far device's root port.
                                cm = New OleDbCommand("select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=" & brddev_indx, con)
                                cm.Parameters.AddWithValue("@next_hop_devname", If(cecount(i), ""))
                                dr2 = cm.ExecuteReader()
                                If dr2.HasRows Then

                                    dr2.Read()
                                    cm = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                                    cm.Parameters.AddWithValue("@devname", dr(1).ToString())
                                    cm.Parameters.AddWithValue("@ports", dr2(0).ToString())
                                    cm.ExecuteNonQuery()
                                End If
                                dr2.Close()
                            End If
                        End If
                        dr1.Close()

                    Else
                        ' With a non-default minimum, e.g. 4096 against 32768, the switch is found
                        ' by priority, and the same root-port insert uses riptbl instead of
                        ' temptbl.
                        counterpart_indx = functofinddevname(priority)
                        If counterpart_indx = cecount(i) Then
                            cm = New OleDbCommand("select int_name,next_hop_intname from " + riptbl + " where next_hop_devname=? and ref=" & brddev_indx, con)
                            cm.Parameters.AddWithValue("@next_hop_devname", If(cecount(i), ""))
                            dr2 = cm.ExecuteReader()

                            If dr2.HasRows Then
                                dr2.Read()
                                cm = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                                cm.Parameters.AddWithValue("@devname", dr(1).ToString())
                                cm.Parameters.AddWithValue("@ports", dr2(0).ToString())
                                cm.ExecuteNonQuery()
                            End If
                            dr2.Close()
                        End If
                    End If

                End If
            End While
            dr.Close()
        Next

    End Sub
#End Region

#Region "Generates the Display of Spanning tree Details By VlanName"
    ''' <summary>
    ''' Writes a single-VLAN spanning-tree summary for the current device into buffer1, based on
    ''' tempstp.
    ''' </summary>
    Private Sub display_stp_summary()

        Dim output, rootswitch, portfast, uplink, portf, sp_vlan_entry As String
        Dim stp_block_det, dev_indx, air_index As Integer

        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        sp_vlan_entry = ""

        output = ""


        cm = New OleDbCommand("select devname from tempstp where rootswitch=yes", con)
        dr = cm.ExecuteReader()
        rootswitch = ""
        If dr.HasRows Then

            dr.Read()
            rootswitch = dr(0)
        End If
        dr.Close()

        ' The device reports VLAN 1 only when it is the root recorded in tempstp; otherwise
        ' "none".
        If rootswitch = deviceused Then
            sp_vlan_entry = "1"

        Else
            sp_vlan_entry = "none"
        End If


        ' Without any root in tempstp, no summary is built and buffer1 becomes just a line break.
        If rootswitch <> "" Then
            output = "Root switch for vlans: " + sp_vlan_entry + vbCrLf + "Portfast bpdu-guard disabled for bridge." + vbCrLf + "UplinkFast is disabled" + vbCrLf + vbCrLf + "Summary of connected spanning tree ports by vlan" + vbCrLf + "Name      Blocking   Listening   Learning  Forwarding   STP Active"

            output = output + vbCrLf + "------------------------------------------------------------------"


            ' The number of tempstp port rows for the device is the forwarding count.
            cm = New OleDbCommand("select count(ports) from tempstp where devname=?", con)
            cm.Parameters.AddWithValue("@devname", If(deviceused, ""))
            dr = cm.ExecuteReader()
            If dr.HasRows Then

                dr.Read()
                stp_block_det = dr(0)
                ' Sixteen ports are assumed, and the rest are reported as blocking; with 5 rows
                ' the line shows 11 blocking, 5 forwarding and 16 active.
                air_index = 16 - stp_block_det

                output = output + vbCrLf + "VLAN1     " & air_index & Space(11 - Len(CStr(air_index))) & "0           0         " & stp_block_det & Space(13) & 16

                output = output + vbCrLf + "------------------------------------------------------------------"
                ' The total line repeats the VLAN1 figures, since only one VLAN is reported.
                output = output + vbCrLf + "1 VLAN    " & air_index & Space(11 - Len(CStr(air_index))) & "0           0         " & stp_block_det & Space(13) & 16

            End If
            dr.Close()
        End If

        buffer1 = output + vbCrLf

    End Sub
#End Region

#Region "Catering Summary for those devices for whom multiple instances of Spanning Trees are possible"
    ''' <summary>
    ''' Builds the multi-VLAN summary: finds which VLANs have the current device as root, reads the
    ''' switch mode, and hands both to display_stpsummary.
    ''' </summary>
    Private Sub display_stp_summary1()
        Dim cm3 As OleDbCommand
        Dim dr3, dr2 As OleDbDataReader

        Dim temp_str, rootswitch, output As String
        Dim debug_stp_entry As String
        Dim vlan_no As Integer
        Dim vlan_name As String = ""
        Dim vlanroot As String
        temp_str = ""
        rootswitch = ""

        debug_stp_entry = ""

        cm3 = New OleDbCommand("select devname from tempstp where rootswitch=Yes", con)
        dr3 = cm3.ExecuteReader()
        If dr3.HasRows Then
            dr3.Read()
            rootswitch = dr3(0)
        End If
        dr3.Close()


        ' The tempstp root decides the starting list, "VLAN0001" or "none".
        If rootswitch = deviceused Then
            temp_str = "VLAN0001"
        Else
            temp_str = "none"
        End If

        cm3 = New OleDbCommand("select vlan_num,vlan_name from pvst_info where devname=?", con)
        cm3.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr3 = cm3.ExecuteReader()
        While dr3.Read()
            vlan_no = dr3(0)
            vlan_name = dr3(1)
            ' Each VLAN's root comes from temppvst, so proctosel_desport_forpvst and condfor_pvst1
            ' must have filled it first.
            cm3 = New OleDbCommand("select devname from temppvst where vlannum=" & vlan_no & " and rootswitch=Yes", con)
            dr2 = cm3.ExecuteReader()
            vlanroot = ""
            If dr2.HasRows Then
                dr2.Read()
                rootswitch = dr2(0)
                vlanroot = rootswitch
            End If
            dr2.Close()
            ' VLANs rooted here are appended with commas, e.g. "VLAN0001,Sales"; from "none" the
            ' first such VLAN replaces the placeholder.
            If vlanroot = deviceused Then
                If temp_str <> "none" Then
                    temp_str = temp_str + "," + vlan_name
                Else
                    temp_str = vlan_name
                End If
            End If
        End While
        dr3.Close()

        Dim swmode As String = ""
        ' sp_mode is read from stp_info and stays "" when the device has no row.
        cm3 = New OleDbCommand("select sp_mode from stp_info where devname=?", con)
        cm3.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr3 = cm3.ExecuteReader()
        If dr3.HasRows Then
            dr3.Read()
            swmode = dr3(0)
        End If
        dr3.Close()

        ' rootswitch is overwritten by any VLAN root found above, so the summary is shown when
        ' either table names a root. The VLAN number passed on is the last one read, or 0 when the
        ' device has no VLANs.
        If rootswitch <> "" Then
            display_stpsummary(swmode, temp_str, vlan_no)

        End If
    End Sub
#End Region

#Region "Support method to Generate the Display for the Summary of Spanning Trees"
    ''' <summary>
    ''' Writes the spanning-tree summary header and port tables into buffer1 from the given mode,
    ''' root VLAN list and VLAN number.
    ''' </summary>
    Private Sub display_stpsummary(ByVal swmode As String, ByVal strtemp As String, ByVal spvlannum As Integer)

        Dim output, upfast, portf, backf, temp_str As String
        Dim ch() As String
        ' fetch_fromstptable must return at least three "#"-separated fields, in the order
        ' uplinkfast, backbonefast, portfast.
        temp_str = fetch_fromstptable()
        ch = Split(temp_str, "#")
        upfast = ch(0)
        backf = ch(1)
        portf = ch(2)



        ' A mode of "UA" leaves out the "Switch is in ... mode" line; every other value is printed
        ' as given.
        If swmode = "UA" Then
            output = "Root switch for vlans: " + strtemp + vbCrLf + "Portfast is " + portf + " for bridge." + vbCrLf + "UplinkFast is " + upfast + vbCrLf + "Backbonefast is " + backf + vbCrLf + vbCrLf + "Summary of connected spanning tree ports by vlan" + vbCrLf + "Name      Blocking   Listening   Learning  Forwarding   STP Active"

        Else
            output = "Switch is in " + swmode + " mode" + vbCrLf + "Root switch for vlans: " + strtemp + vbCrLf + "Portfast is " + portf + " for bridge." + vbCrLf + "UplinkFast is " + upfast + vbCrLf + "Backbonefast is " + backf + vbCrLf + vbCrLf + "Summary of connected spanning tree ports by vlan" + vbCrLf + "Name      Blocking   Listening   Learning  Forwarding   STP Active"


        End If
        ' The header is written first, then the blocked and forwarding port table, then the
        ' further details for spvlannum, each on a new line.
        buffer1 = output

        output = functoret_blkedandfwdport()

        buffer1 = buffer1 + vbCrLf + output

        output = functoret_otherstpdet(spvlannum)

        buffer1 = buffer1 + vbCrLf + output + vbCrLf

    End Sub
#End Region

End Module
