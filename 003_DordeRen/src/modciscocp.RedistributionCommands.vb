Imports System
Imports System.Data.OleDb
Imports System.Math
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Imports System.Drawing.Printing


Partial Module modciscocp
#Region "significant routine"
    ''' <summary>
    ''' Runs the OSPF virtual link checks for deviceused through transit area area_id toward the
    ''' interface address device_id. Both ends are written to the database only on the second,
    ''' reversed attempt.
    ''' </summary>
    Private Function virtual_link_check(ByVal area_id As Integer, ByVal device_id As String) As String
        Dim vlres As String
        Dim success As Boolean = False

        Dim scmd As OleDbCommand
        Dim srec As OleDbDataReader
        Dim connected_device As String = ""

        '--------------------------------------tests the validity of area type of the area that is being attempted to be made transit area-------------------------------------------

        'code to find out that if the area type is of stub or totally stub then it validates that it cannot be made a transit area and therefore is a invalid attempt

        scmd = New OleDbCommand("SELECT [int_area_type], [int_area_num] FROM " & osiptbl & " where int_area_num = " & area_id, con)
        srec = scmd.ExecuteReader
        Do While srec.Read
            ' Area types "T" and "S" are rejected here. This is the only place the return text is
            ' set; otherwise the function returns Nothing. A rejected area ends the check.
            If srec(0) = "T" Or srec(0) = "S" Then
                success = False
                vlres = "Stub areas cannot act as transit areas"
                Exit Do
            End If
        Loop
        srec.Close()
        If vlres <> "" Then Return vlres

        'code to find whether the device in whose interface the virtual link is being attempted and the name of the device which it is trying to form a link to exist in the same area or not

        success = False
        scmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        srec = scmd.ExecuteReader
        Do While srec.Read
            ' Passes when any interface of deviceused lies in the requested area; the first match
            ' ends the scan.
            If srec(1) = area_id Then
                success = True
                Exit Do
            End If
        Loop
        srec.Close()

        'code to find out if the area id and device id of the device in whose interface virtual link is being attempted is substitable to an interface used in forming a route of an other device to another device, so that there can be physically virtual link leading to another router
        If success Then
            success = False
            scmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] <> ? ", con)
            scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            srec = scmd.ExecuteReader
            Do While srec.Read
                ' The first interface of another device whose address equals device_id names the
                ' far device. If none matches, every later step is skipped.
                If srec(1) = device_id Then
                    connected_device = srec(0)
                    success = True
                    Exit Do
                End If
            Loop
            srec.Close()
        End If

        Dim device_no As Integer

        'code to assign the device that is connected to the interface of the device in whose interface virtual link is attempted and the device id of the device on whose interface virtual link is being attempted
        'and thereafter specifies the ip of parent rrouter and target router interfaces on which interface to apply virtual link to so that to which device and which interface to attempt virtual link from parent router and virtual link phsical address is specified

        If success Then
            scmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            scmd.Parameters.AddWithValue("@dev_name", If(connected_device, ""))
            srec = scmd.ExecuteReader
            Do While srec.Read
                Dim v1(), v2() As String
                v1 = Split(device_id, ".")
                v2 = Split(srec(1), ".")
                If UBound(v1) = 3 And UBound(v2) = 3 Then
                    Dim n1 As Long = v1(0)
                    Dim n2 As Long = v2(0)
                    For i As Integer = 1 To 3
                        n1 = n1 * 256 + CLng(v1(i))
                        n2 = n2 * 256 + CLng(v2(i))
                    Next
                    ' The link is refused as soon as any interface address of the far device is
                    ' a larger number than device_id.
                    If n1 < n2 Then
                        success = False
                        Exit Do
                    End If
                End If

            Loop
            srec.Close()
        End If

        'last verification code to verify that virtual link is not being attempted unintentionally
        If success Then

            '-----------------------------------------------------verifies that virtual link is not made between devices that do not have interties in target area-------------------
            success = False
            scmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            scmd.Parameters.AddWithValue("@dev_name", If(connected_device, ""))
            srec = scmd.ExecuteReader
            Do While srec.Read
                ' The far device must also have an interface in the requested area.
                If srec(1) = area_id Then
                    success = True
                    Exit Do
                End If
            Loop
            srec.Close()
        End If

        Dim device_connectedtobackbone As String = ""

        'verifies that it is made in the right way realted to backbone requirement
        If success Then
            success = False
            scmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? or [" & rdevtble & "].[dev_name] = ? ", con)
            scmd.Parameters.AddWithValue("@dev_name1", If(connected_device, ""))
            scmd.Parameters.AddWithValue("@dev_name2", If(deviceused, ""))
            srec = scmd.ExecuteReader
            Do While srec.Read
                ' Either device having any interface in area 0 satisfies the backbone rule.
                ' device_connectedtobackbone takes the first such device in reader order.
                If srec(1) = 0 Then
                    device_connectedtobackbone = srec(0)
                    success = True
                    Exit Do
                End If
            Loop
            srec.Close()
        End If

        'code that summarizes and applies the details on the device interface on which virtual link is attempted and the device that it connects to at the other end of the link

        If success Then
            ' virt_link_pair must be allocated with at least one element before this runs, since
            ' UBound on Nothing throws.
            For j As Integer = 0 To UBound(virt_link_pair, 1)
                ' Entries are stored as this device's name followed by the far device's name, so a
                ' match on the reversed join means the far device already attempted the link
                ' toward this one. Only then are both ends written. Names are joined with no
                ' separator, so "ab" & "c" and "a" & "bc" give the same key.
                If virt_link_pair(j) = connected_device & deviceused Then
                    success = False


                    scmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[nxt_int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] ", con)
                    srec = scmd.ExecuteReader
                    Do While srec.Read

                        ' Rows of the two link routers except those of the device found with an
                        ' area 0 interface. device_no here holds the interface's area number, not a
                        ' device number.
                        If srec(0) <> device_connectedtobackbone And (srec(0) = deviceused Or srec(0) = connected_device) Then
                            device_no = srec(1)
                            Dim nxtintname As String = srec(2)
                            Dim next_int_name As String = srec(3)
                            Dim next_int_area_num As String = srec(4)
                            ' Areas 0 and -1 are left unmarked. Every other area of this device
                            ' gets con_to_backbone set on all interfaces in that area, on any
                            ' device.
                            If device_no <> 0 And device_no <> -1 Then
                                scmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " & device_no, con)
                                scmd.ExecuteNonQuery()
                                scmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " & device_no & "", con)
                                scmd.ExecuteNonQuery()
                            End If
                        End If
                    Loop
                    srec.Close()

                    'code that on the basis of above used values do the changes in interface of the device on which virtual link is applied
                    scmd = New OleDbCommand("UPDATE " & osdevtble & " SET  virtual_link  = true, transit_area = " & area_id & ", vlink_to_router = ? where dev_name = ? ", con)
                    scmd.Parameters.AddWithValue("@vlink_to_router", If(device_id, ""))
                    scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                    scmd.ExecuteNonQuery()

                    Dim router_device_id As Integer
                    scmd = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where dev_name = ?  ", con)
                    scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                    srec = scmd.ExecuteReader
                    ' If deviceused has no row, router_device_id stays 0 and "0" is written as the
                    ' far end's vlink_to_router.
                    If srec.HasRows Then
                        srec.Read()
                        router_device_id = srec(0)
                    End If
                    srec.Close()

                    'code that on the basis of above used values do the changes in interface of the device to which the virtual link is attempted form main device
                    scmd = New OleDbCommand("UPDATE " & osdevtble & " SET  virtual_link  = true, transit_area = " & area_id & ", vlink_to_router = '" & router_device_id & "' where dev_name = ? ", con)
                    scmd.Parameters.AddWithValue("@dev_name", If(connected_device, ""))
                    scmd.ExecuteNonQuery()

                    'code to remove the link from list for attempted but unsuccessfull link because of a correct link to backbone is established

                    For k As Integer = j To UBound(virt_link_pair, 1) - 1
                        virt_link_pair(k) = virt_link_pair(k + 1)
                    Next
                    If UBound(virt_link_pair, 1) > 0 Then ReDim Preserve virt_link_pair(UBound(virt_link_pair, 1) - 1) Else virt_link_pair(0) = ""
                    Exit For
                End If
            Next
        End If

        'code to just insert the previously unsuccessfull attempt of virtual link and if that was very first attempt then insert all the records
        If success Then
            ' success was cleared when a reversed entry matched, so a pair is appended only when
            ' none existed. An empty last slot is filled instead of growing the array.
            If virt_link_pair(UBound(virt_link_pair, 1)) <> "" Then
                ReDim Preserve virt_link_pair(UBound(virt_link_pair, 1) + 1)
                virt_link_pair(UBound(virt_link_pair, 1)) = deviceused & connected_device
            Else
                virt_link_pair(UBound(virt_link_pair, 1)) = deviceused & connected_device
            End If
        End If


        Return vlres
    End Function


    'the code first store that what redist command is to be executed on the basis of protocol enabled and then executes the subroutines thta makes rentry of those redistributes on database
    Private Sub proctoupdateredist()
        ' Only RIP and EIGRP queue entries in redist_prot, so OSPF has nothing to flush here.
        If prot_used = "r" Then
            proctoupdateripredist()
        ElseIf prot_used = "e" Then
            proctoupdateeigrpredist()
        End If

    End Sub

    'the subroutine stores the values of protocols that are redisted in current device by currently enabled protocol
    Private Sub proctoupdateripredist()
        Dim i As Integer
        ' The first column of the device row is taken as the device number. With no matching row
        ' device_no stays 0, and the inserts below use ref 0.
        Dim scmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim srec As OleDbDataReader = scmd.ExecuteReader
        Dim device_no As Integer
        If srec.HasRows Then
            srec.Read()
            device_no = srec(0)
        End If
        srec.Close()

        For i = 0 To UBound(redist_prot, 1)
            If redist_prot(i) = "static" Then
                scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,statictorip,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                scmd.ExecuteNonQuery()
            ElseIf redist_prot(i) = "eigrp" Then
                scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptorip,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                scmd.ExecuteNonQuery()
            ElseIf redist_prot(i) = "ospf" Then
                scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftorip,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                scmd.ExecuteNonQuery()
            End If
        Next
    End Sub

    'the subroutine stores the values of protocols that are redisted in current device by currently enabled protocol
    Private Sub proctoupdateeigrpredist()
        Dim i As Integer
        Dim device_no As Integer
        Dim scmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim srec As OleDbDataReader = scmd.ExecuteReader
        If srec.HasRows Then
            srec.Read()
            device_no = srec(0)
        End If
        srec.Close()

        For i = 0 To UBound(redist_prot, 1)
            If redist_prot(i) = "static" Then
                scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,statictoeigrp,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                scmd.ExecuteNonQuery()
            ElseIf redist_prot(i) = "rip" Then
                scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,riptoeigrp,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                scmd.ExecuteNonQuery()
            ElseIf redist_prot(i) = "ospf" Then
                scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftoeigrp,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                scmd.ExecuteNonQuery()
            End If
        Next
    End Sub

    'the subheading on the basis of the already saveed information sends the commandan ofr updation of redist info with logiv matching with protocol used
    Private Sub condfor_redistributecommand()
        If prot_used = "r" Then
            proctoupdate_rip_redistribution(query_rec)
        ElseIf prot_used = "e" Then
            proctoupdate_eigrip_redistribution(query_rec)
        ElseIf prot_used = "o" Then
            proctoupdate_ospf_redistribution(query_rec)
        End If
    End Sub

    'code that updates the info regarding redistibution of protocols in current device by currently used protocol specially RIP
    Private Sub proctoupdate_rip_redistribution(ByVal qrec As String)
        Dim scmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim srec As OleDbDataReader = scmd.ExecuteReader
        Dim device_no As Integer
        If srec.HasRows Then
            srec.Read()
            device_no = srec(0)
        End If
        srec.Close()

        ' Tokens are split on single spaces, so repeated spaces add empty tokens and change the
        ' counts checked below.
        Dim exp() As String = Split(qrec, " ")
        If UBound(exp, 1) > 0 Then
            If exp(0) = "redistribute" Then
                ' Bare "redistribute static" and three-token forms like "redistribute eigrp 100"
                ' are queued in redist_prot for proctoupdateripredist. Longer forms, e.g. with a
                ' metric, are inserted at once.
                If exp(1) = "static" And UBound(exp, 1) = 1 Then
                    redist_prot(UBound(redist_prot, 1)) = "static"
                    ReDim Preserve redist_prot(UBound(redist_prot, 1) + 1)
                ElseIf exp(1) = "static" And UBound(exp, 1) > 1 Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,statictorip,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                ElseIf exp(1) = "eigrp" And UBound(exp, 1) = 2 Then
                    redist_prot(UBound(redist_prot, 1)) = "eigrp"
                    ReDim Preserve redist_prot(UBound(redist_prot, 1) + 1)
                ElseIf exp(1) = "eigrp" And UBound(exp, 1) > 2 Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptorip,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                ElseIf exp(1) = "ospf" And UBound(exp, 1) = 2 Then
                    redist_prot(UBound(redist_prot, 1)) = "ospf"
                    ReDim Preserve redist_prot(UBound(redist_prot, 1) + 1)
                ElseIf exp(1) = "ospf" And UBound(exp, 1) > 2 Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftorip,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                End If
            End If
        End If

    End Sub

    'code that updates the info regarding redistibution of protocols in current device by currently used protocol specially EIGRP
    Private Sub proctoupdate_eigrip_redistribution(ByVal qrec As String)
        Dim scmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim srec As OleDbDataReader = scmd.ExecuteReader
        Dim device_no As Integer
        If srec.HasRows Then
            srec.Read()
            device_no = srec(0)
        End If
        srec.Close()

        Dim exp() As String = Split(qrec, " ")
        If UBound(exp, 1) > 0 Then
            If exp(0) = "redistribute" Then
                ' Bare "redistribute static" or "redistribute rip" and three-token "redistribute
                ' ospf 1" are queued. To be inserted at once, static or rip need at least five
                ' tokens and ospf at least six; counts in between record nothing.
                If exp(1) = "static" And UBound(exp, 1) = 1 Then
                    redist_prot(UBound(redist_prot, 1)) = "static"
                    ReDim Preserve redist_prot(UBound(redist_prot, 1) + 1)
                ElseIf exp(1) = "static" And UBound(exp, 1) > 3 Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,statictoeigrp,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                ElseIf exp(1) = "rip" And UBound(exp, 1) = 1 Then
                    redist_prot(UBound(redist_prot, 1)) = "rip"
                    ReDim Preserve redist_prot(UBound(redist_prot, 1) + 1)
                ElseIf exp(1) = "rip" And UBound(exp, 1) > 3 Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,riptoeigrp,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                ElseIf exp(1) = "ospf" And UBound(exp, 1) = 2 Then
                    redist_prot(UBound(redist_prot, 1)) = "ospf"
                    ReDim Preserve redist_prot(UBound(redist_prot, 1) + 1)
                ElseIf exp(1) = "ospf" And UBound(exp, 1) > 4 Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftoeigrp,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    'code that updates the info regarding redistibution of protocols in current device by currently used protocol specially OSPF
    Private Sub proctoupdate_ospf_redistribution(ByVal qrec As String)
        Dim scmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim srec As OleDbDataReader = scmd.ExecuteReader
        Dim device_no As Integer
        If srec.HasRows Then
            srec.Read()
            device_no = srec(0)
        End If
        srec.Close()

        Dim exp() As String = Split(qrec, " ")
        If UBound(exp, 1) > 0 Then
            ' OSPF never queues. A redistribute line needs at least five tokens to be recorded,
            ' and shorter ones are ignored.
            If exp(0) = "redistribute" And UBound(exp, 1) >= 4 Then
                If exp(1) = "static" Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,statictoospf,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                ElseIf exp(1) = "rip" Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,riptoospf,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                ElseIf exp(1) = "eigrp" Then
                    scmd = New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptoospf,ref) values('" & prot_used & "'," & True & "," & device_no & ")", con)
                    scmd.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    'code to store which protocol is used
    Private Sub procto_store_protcolused()
        ' scmds(1) is the second token of the command, and any other value leaves prot_used
        ' unchanged. Only EIGRP stores its AS number at once.
        If scmds(1) = "rip" Then
            prot_used = "r"
        ElseIf scmds(1) = "ospf" Then
            prot_used = "o"
        ElseIf scmds(1) = "eigrp" Then
            prot_used = "e"
            update_eigrpasnum(query_rec)
        ElseIf scmds(1) = "bgp" Then
            prot_used = "b"
        End If
    End Sub

    'code to store eigrp number
    Private Sub update_eigrpasnum(ByVal qrec As String)
        Dim exp() As String = Split(qrec, " ")

        Dim scmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        scmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim srec As OleDbDataReader = scmd.ExecuteReader
        Dim device_no As Integer
        If srec.HasRows Then
            srec.Read()
            device_no = srec(0)
        End If
        srec.Close()

        scmd = New OleDbCommand("insert into eigrp_asnum(dev_no,As_Num) values (" & device_no & ",?)", con)
        ' "router eigrp 100" gives exp(2) = "100". A command with fewer than three tokens throws
        ' IndexOutOfRangeException here.
        scmd.Parameters.AddWithValue("@As_Num", exp(2))
        scmd.ExecuteNonQuery()

    End Sub


    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    'used to update the current protocols enabled stat6us in ospf,rip,egrp download configuration, str8 away
    Private Sub condto_endisprotocols()
        Dim exp() As String = Split(query_rec, " ") 'to brek command for finding advertised network range

        ' exp(1) is read before any check, so a one-word command throws IndexOutOfRangeException.
        network_num = exp(1) 'to store the advertised network range
        If prot_used = "r" Or prot_used = "e" Or prot_used = "b" Then
            ' RIP, EIGRP and BGP accept only "network <address>". Any extra token clears cmdfnd
            ' and nothing is enabled.
            If UBound(exp, 1) > 1 Then
                cmdfnd = False
                Exit Sub
            Else
                protocol_enable(network_num, 0, 0)
            End If
        ElseIf prot_used = "o" Then
            If UBound(exp, 1) < 4 Then
                cmdfnd = False
                Exit Sub
            Else
                wild_mask = exp(2)
                area_id = area_to_int(exp(4))
                protocol_enable(network_num, wild_mask, area_id)
            End If
        End If
    End Sub


#End Region

    Private Function area_to_int(ByVal area As String) As Integer
        Dim octs() As String = Split(area, ".")
        If UBound(octs) <> 3 Then Return CInt(area)
        Return CInt(((CLng(octs(0)) * 256 + CLng(octs(1))) * 256 + CLng(octs(2))) * 256 + CLng(octs(3)))
    End Function

End Module
