' Turns parsed configuration commands for the simulated device named by deviceused into rows of an
' OleDb database. The commands are routing-protocol selection, redistribution, network statements
' with OSPF area bookkeeping, VTP mode, and VLAN create, name and delete. Most methods first
' resolve deviceused to the first column of its rdevtble row and use that number as the ref or
' ref_dev key of the rows they write. procto_store_protcolused must run before the network and
' redistribution handlers, because they branch on or store the one-letter prot_used it sets.
' Likewise a successful "vlan N" stores intvlan_num, which a following "name" line uses to pick
' the row to rename. Results go back through the shared response and prompt fields, and refused
' network lines clear cmdfnd.
Imports System.Data
Imports System.Data.OleDb
Imports CCNADSim.CLS_CCNA_Exam.SendKeyClass
Imports System.Windows.Forms


Partial Module modcon

    ''' <summary>
    ''' Handles a redistribute line under EIGRP. The device number comes from column 0 of the
    ''' device's rdevtble row and stays 0 when no row matches. The token count decides the form:
    ''' "redistribute static" or "redistribute rip" (two tokens) and "redistribute ospf" plus one
    ''' more token (three tokens) are only remembered in redist_prot. The longer forms, with more
    ''' than four tokens (more than five for ospf), insert a redist_tbl row. Counts in between
    ''' change nothing.
    ''' </summary>
    Private Sub proctoupdate_eigrip_redistribution(ByVal qrec As String)
        Dim cmdstrr = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdstrr.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim datarr As OleDbDataReader = cmdstrr.ExecuteReader()
        Dim devno As Integer
        If datarr.HasRows Then
            datarr.Read()
            devno = datarr(0)
        End If
        datarr.Close()
        Dim tkns() As String
        tkns = Split(qrec)
        ' At least two tokens are needed before tkns(1) is read.
        If UBound(tkns) > 0 Then
            If tkns(0) = "redistribute" Then
                If tkns(1) = "static" And UBound(tkns) = 1 Then
                    ' redist_prot always keeps an empty last slot: the name goes into it and the
                    ' array then grows by one, so the next entry lands after this one.
                    redist_prot(UBound(redist_prot)) = "static"
                    ReDim Preserve redist_prot(UBound(redist_prot) + 1)
                ElseIf tkns(1) = "static" And UBound(tkns) > 3 Then
                    ' The chosen source column is set to the literal True, the target protocol
                    ' comes from prot_used, and ref ties the row to this device.
                    Dim cmdstr = New OleDb.OleDbCommand("insert into redist_tbl(nw_protocol,statictoeigrp,ref) values(?," & True & "," & devno & ")", con)
                    cmdstr.Parameters.AddWithValue("@nw_protocol", If(prot_used, ""))
                    cmdstr.ExecuteNonQuery()
                ElseIf tkns(1) = "rip" And UBound(tkns) = 1 Then
                    redist_prot(UBound(redist_prot)) = "rip"
                    ReDim Preserve redist_prot(UBound(redist_prot) + 1)
                ElseIf tkns(1) = "rip" And UBound(tkns) > 3 Then
                    Dim cmdstr = New OleDb.OleDbCommand("insert into redist_tbl(nw_protocol,riptoeigrp,ref) values(?," & True & "," & devno & ")", con)
                    cmdstr.Parameters.AddWithValue("@nw_protocol", If(prot_used, ""))
                    cmdstr.ExecuteNonQuery()
                ElseIf tkns(1) = "ospf" And UBound(tkns) = 2 Then
                    ' The ospf forms count one token more than static and rip because of the extra
                    ' token after the word ospf.
                    redist_prot(UBound(redist_prot)) = "ospf"
                    ReDim Preserve redist_prot(UBound(redist_prot) + 1)
                ElseIf tkns(1) = "ospf" And UBound(tkns) > 4 Then
                    Dim cmdstr = New OleDb.OleDbCommand("insert into redist_tbl(nw_protocol,ospftoeigrp,ref) values(?," & True & "," & devno & ")", con)
                    cmdstr.Parameters.AddWithValue("@nw_protocol", If(prot_used, ""))
                    cmdstr.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles a redistribute line under OSPF. Only lines of five or more tokens whose second token
    ''' is static, rip or eigrp are stored, each as a redist_tbl row with the matching ...toospf
    ''' column set to True. Shorter lines and other sources are ignored. devno is 0 when deviceused
    ''' has no rdevtble row.
    ''' </summary>
    Private Sub proctoupdate_ospf_redistribution(ByVal qrec As String)
        Dim cmdstr = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdstr.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim devno As Integer
        Dim datar As OleDbDataReader = cmdstr.ExecuteReader()
        If datar.HasRows Then
            datar.Read()
            devno = datar(0)
        End If
        datar.Close()
        Dim tkns() As String
        tkns = Split(qrec)
        If UBound(tkns) > 0 Then
            If (tkns(0) = "redistribute") And UBound(tkns) >= 4 Then
                If tkns(1) = "static" Then
                    Dim cmdstrr = New OleDb.OleDbCommand("insert into redist_tbl(nw_protocol,statictoospf,ref) values(?," & True & "," & devno & ")", con)
                    cmdstrr.Parameters.AddWithValue("@nw_protocol", If(prot_used, ""))
                    cmdstrr.ExecuteNonQuery()
                ElseIf tkns(1) = "rip" Then
                    Dim cmdstrr = New OleDb.OleDbCommand("insert into redist_tbl(nw_protocol,riptoospf,ref) values(?," & True & "," & devno & ")", con)
                    cmdstrr.Parameters.AddWithValue("@nw_protocol", If(prot_used, ""))
                    cmdstrr.ExecuteNonQuery()
                ElseIf tkns(1) = "eigrp" Then
                    Dim cmdstrr = New OleDb.OleDbCommand("insert into redist_tbl(nw_protocol,eigrptoospf,ref) values(?," & True & "," & devno & ")", con)
                    cmdstrr.Parameters.AddWithValue("@nw_protocol", If(prot_used, ""))
                    cmdstrr.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the protocol word in scmds(1) to the one-letter code kept in prot_used: rip gives r,
    ''' ospf o, eigrp e, bgp b. Any other word leaves prot_used as it was. Only for eigrp is an AS
    ''' number also stored, taken from the whole line in query_rec.
    ''' </summary>
    Private Sub procto_store_protcolused()
        Select Case scmds(1)
            Case = "rip"

                prot_used = "r"
            Case = "ospf"

                prot_used = "o"

            Case = "eigrp"
                prot_used = "e"

                update_eigrpasnum(query_rec)
            Case = "bgp"

                prot_used = "b"


        End Select
    End Sub

    ''' <summary>
    ''' Inserts an eigrp_asnum row pairing this device's number with the third token of the line, so
    ''' a line ending "eigrp 100" stores 100. The line needs at least three tokens, and each call
    ''' inserts a new row without checking for an existing one.
    ''' </summary>
    Private Sub update_eigrpasnum(ByVal qrec As String)
        Dim tkns() As String
        tkns = Split(qrec)
        Dim srowser = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        srowser.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dataserr As OleDbDataReader = srowser.ExecuteReader()
        Dim devno As Integer
        If dataserr.HasRows Then
            dataserr.Read()
            devno = dataserr(0)
        End If
        dataserr.Close()
        Dim cmdstrrr = New OleDb.OleDbCommand("insert into eigrp_asnum(dev_no,As_Num) values (" & devno & ",?)", con)
        cmdstrrr.Parameters.AddWithValue("@As_Num", tkns(2))
        cmdstrrr.ExecuteNonQuery()


    End Sub

    Private Sub condto_endisprotocols()
        Dim tkns() As String
        tkns = Split(query_rec)
        network_num = tkns(1)
        If prot_used = "r" Or prot_used = "e" Or prot_used = "b" Then
            If UBound(tkns) > 1 Then
                cmdfnd = False

                Exit Sub

            End If

            ' Only the network matters for these protocols, so the wildcard and area are passed as
            ' zero.
            protocol_enable(network_num, 0, 0)
            Exit Sub
        ElseIf prot_used = "o" Then
            If UBound(tkns) < 4 Then
                cmdfnd = False

                Exit Sub

            End If
            wild_mask = tkns(2)
            area_id = area_to_int(tkns(4))

            protocol_enable(network_num, wild_mask, area_id)
        End If
    End Sub
    ''' <summary>
    ''' Puts the device's interfaces in the given network under the protocol in use, or, with
    ''' disable set ("no network"), takes them out of it ('d').
    ''' </summary>
    Private Sub protocol_enable(ByVal given_net_num As String, Optional ByVal wild_mask As String = "", Optional ByVal area_id As Integer = 0, Optional ByVal disable As Boolean = False)
        Dim ipaddrr, ipaddad As String
        Dim entryip() As String
        Dim strsent(3) As String
        Dim inpstr(3) As String
        Dim ladd() As String
        Dim strcop As String = deviceused
        ' Lists the IP address and mask of every interface row riptbl holds for this device.
        ' Addresses are always taken from riptbl whatever the protocol, and a match is then
        ' written by IP into the protocol's own table.
        Dim cmdstrr = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl _
                                         & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl _
                                         & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where " & "[" & rdevtble & "].[dev_name] = ? ", con)
        cmdstrr.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim datar As OleDbDataReader = cmdstrr.ExecuteReader()
        While datar.Read()
            ipaddad = datar(1)
            ipaddrr = datar(2)
            entryip = Split(ipaddad, ".")
            ladd = Split(ipaddrr, ".")
            ' Rows whose address does not split into four parts are skipped, so no network can
            ' match them.
            If UBound(entryip) = 3 Then
                For idx As Integer = 0 To UBound(entryip)

                    strsent(idx) = entryip(idx) And ladd(idx)

                Next

                ipaddrr = (strsent(0) & "." & strsent(1) & "." & strsent(2) & "." & strsent(3))
                If prot_used = "o" Then

                    ' For OSPF a "no network" only marks the interface 'd'; enabling goes through
                    ' update_ospfnetworknum so the area and backbone flags are set as well.
                    If given_net_num = ipaddrr And disable Then
                        Dim cmdstrr1 = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'd' where ip = ? ", con)
                        cmdstrr1.Parameters.AddWithValue("@ip", ipaddad)
                        cmdstrr1.ExecuteNonQuery()
                    ElseIf given_net_num = ipaddrr Then
                        update_ospfnetworknum(ipaddad, area_id)
                    End If


                ElseIf prot_used = "r" Then
                    If given_net_num = ipaddrr Then
                        Dim cmdstrr1 = New OleDb.OleDbCommand("UPDATE " & riptbl & " SET  nw_protocol  = '" & If(disable, "d", "r") & "' where ip = ? ", con)
                        cmdstrr1.Parameters.AddWithValue("@ip", ipaddad)
                        cmdstrr1.ExecuteNonQuery()
                    End If
                ElseIf prot_used = "e" Then
                    If given_net_num = ipaddrr Then
                        Dim cmdstrr1 = New OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  nw_protocol  = '" & If(disable, "d", "e") & "' where ip = ? ", con)
                        cmdstrr1.Parameters.AddWithValue("@ip", ipaddad)
                        cmdstrr1.ExecuteNonQuery()
                    End If
                ElseIf prot_used = "b" Then
                    If given_net_num = ipaddrr Then
                        ' BGP rows are matched on ip_add rather than ip, and as_number is
                        ' rewritten from aut_sysnum on both enable and disable.
                        Dim cmdstrr1 = New OleDb.OleDbCommand("update " & bgpiptbl & " set nw_protocol = '" & If(disable, "d", "b") & "' ,as_number=" & aut_sysnum & " where ip_add=?", con)
                        cmdstrr1.Parameters.AddWithValue("@ip_add", ipaddad)
                        cmdstrr1.ExecuteNonQuery()
                    End If
                End If
            End If
        End While
        datar.Close()


    End Sub
    ''' <summary>
    ''' Puts one interface into an OSPF area and then spreads the con_to_backbone and
    ''' nxt_con_to_backbone flags. Columns 5 and 6 of the interface's row name another device and an
    ''' interface on it. Unless either is empty or "UA", that interface gets this area as its
    ''' nxt_int_area_num. The flags are then set for whole areas across every device.
    ''' </summary>
    Private Sub update_ospfnetworknum(ByVal ospfipadd As String, ByVal arid As Integer)
        Dim srtr As OleDbDataReader
        Dim devno As Integer
        Dim devnam As String = ""
        Dim nxtdevnam As String = ""
        Dim cmdstrr1 = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'o',int_area_num = '" & arid & "'  where ip = ? ", con)
        cmdstrr1.Parameters.AddWithValue("@ip", If(ospfipadd, ""))
        cmdstrr1.ExecuteNonQuery()
        ' The row is read back after the update to get the two link columns.
        Dim strcmdr = New OleDb.OleDbCommand("SELECT * from " & osiptbl & " where ip = ? ", con)
        strcmdr.Parameters.AddWithValue("@ip", If(ospfipadd, ""))
        srtr = strcmdr.ExecuteReader()
        If srtr.HasRows Then
            srtr.Read()
            devnam = srtr(5)
            nxtdevnam = srtr(6)

        End If
        srtr.Close()
        If devnam <> "" And devnam <> "UA" Then

            Dim srer = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            srer.Parameters.AddWithValue("@dev_name", devnam)
            srtr = srer.ExecuteReader()
            If srtr.HasRows Then
                srtr.Read()
                ' When the named device has no rdevtble row, devno stays 0 and the next update
                ' matches only interfaces with ref 0.
                devno = srtr(0)
            End If
            srtr.Close()

            If nxtdevnam <> "" And nxtdevnam <> "UA" Then


                Dim cmdstrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nxt_int_area_num  = '" & arid & "' " _
                                                      & "where int_name = ? and ref = " & devno, con)
                cmdstrrr.Parameters.AddWithValue("@int_name", nxtdevnam)
                cmdstrrr.ExecuteNonQuery()


            End If

        End If

        ' Area 0 case: every area on this device's interfaces other than -1 is marked as reaching
        ' the backbone, on all rows of any device that have that area or have it as their next
        ' area. A device with interfaces in areas 0 and 2 flags every area 2 row.
        If arid = 0 Then

            Dim srer = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl _
                                                 & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where " & "[" & rdevtble & "].[dev_name] = ? ", con)
            srer.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

            srtr = srer.ExecuteReader()
            While (srtr.Read())
                Dim areanum As Integer = srtr(1)
                If areanum <> -1 Then
                    Dim cmdstrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " _
                                                          & areanum, con)
                    cmdstrrr.ExecuteNonQuery()
                    Dim cmdstrrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " _
                                                      & areanum, con)
                    cmdstrrrr.ExecuteNonQuery()
                End If
            End While
            srtr.Close()
            Exit Sub
        End If
        Dim srerr = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl _
                                         & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where " & "[" & rdevtble & "].[dev_name] = ? ", con)
        srerr.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        srtr = srerr.ExecuteReader()
        ' For another area, if any interface of this device is in area 0, all rows in area arid
        ' are flagged; the update repeats once per such interface.
        While (srtr.Read())
            If (srtr(1) = 0) Then
                Dim cmdstrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " _
                                                      & arid, con)
                cmdstrrr.ExecuteNonQuery()

                Dim cmdstrrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " _
                                                      & arid, con)
                cmdstrrrr.ExecuteNonQuery()
            End If
        End While
        srtr.Close()

        ' This query is not limited to this device: if any row anywhere in area arid already
        ' reaches the backbone, the whole area is flagged, so an area joined through another
        ' device stays connected.
        Dim srere = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num], [" & osiptbl & "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl _
                                     & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where " & "[" & osiptbl & "].[int_area_num] = " & arid _
                                     & " ", con)

        srtr = srere.ExecuteReader()
        While srtr.Read()


            If srtr(2) = True Then

                Dim cmdstrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " _
                                                      & arid, con)
                cmdstrrr.ExecuteNonQuery()
                Dim cmdstrrrr = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " _
                                                      & arid, con)
                cmdstrrrr.ExecuteNonQuery()

            End If
        End While
        srtr.Close()
    End Sub
    ''' <summary>
    ''' Stores a VTP mode for the current device. rvblestble has one row per Config_Variable and one
    ''' column per device name, so the device's column is found by a case-insensitive name match and
    ''' its vtp_mode row is updated. Asking for the mode already set, compared without case, only
    ''' sets response. A device without its own column is left unchanged with no message.
    ''' </summary>
    Private Sub vtpmode_insert(ByVal mode As String)

        Dim dt As New DataTable
        Dim colnam As String = ""
        If UCase(checkfor_vtpmode()) = UCase(mode) Then
            response = "Device mode already VTP " & mode

            Exit Sub

        End If

        Dim da As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble, con)
        da.Fill(dt)
        For Each co As DataColumn In dt.Columns
            colnam = co.ColumnName
            If StrComp(colnam, deviceused, CompareMethod.Text) = 0 Then
                Exit For
            End If
        Next
        ' When no column matched, colnam holds the last column after the loop, so the name is
        ' compared again before it is placed in the SQL.
        If StrComp(colnam, deviceused, CompareMethod.Text) <> 0 Then Exit Sub
        Dim cmd = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & colnam & " = ? where " _
                       & "Config_Variable = 'vtp_mode' ", con)
        cmd.Parameters.AddWithValue("@mode", If(mode, ""))
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Returns the device's value in the vtp_mode row. The result is an empty string when that row
    ''' is missing or no column is named exactly deviceused, case included.
    ''' </summary>
    Private Function checkfor_vtpmode() As String

        Dim dt As New DataTable
        Dim vtpmod As String = ""
        Dim da As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        da.Fill(dt)
        For Each r As DataRow In dt.Rows
            For Each c As DataColumn In dt.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Binary) = 0 Then
                    vtpmod = r(c)
                    Exit For
                End If
            Next
        Next
        checkfor_vtpmode = vtpmod
    End Function

    ''' <summary>
    ''' Passes the line to vlan_add only when vtpmode_check returns True; otherwise the command is
    ''' refused with a message in response.
    ''' </summary>
    Private Sub condfor_switchvlancommand()
        If vtpmode_check() = True Then
            vlan_add(query_rec, scmds(0), scmds(1))
            Exit Sub

        End If


        response = "switch should be either in server or transparent mode to configure vlan"


    End Sub
    ''' <summary>
    ''' Same gate as condfor_switchvlancommand but feeding vlan_add1; a refusal also resets prompt
    ''' to "(config)#".
    ''' </summary>
    Private Sub condfor_switchvlancommand1()

        If vtpmode_check() = True Then
            vlan_add1(query_rec, scmds(0), scmds(1))

            Exit Sub

        End If


        response = "switch should be either in server or transparent mode to configure vlan"
        prompt = "(config)#"

    End Sub
    ''' <summary>
    ''' Returns column 0 of the device's rdevtble row, falling back to column 0 of its row in the
    ''' device table matched on Device_Name, and 0 when neither has the name. The first reader is
    ''' closed before the second query runs on the same connection.
    ''' </summary>
    Private Function functoret_finddeviceid() As Integer
        Dim devno As Integer = 0

        Dim cmdstr = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where " & "[" & rdevtble & "].[dev_name] = ? ", con)
        cmdstr.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim datar As OleDbDataReader = cmdstr.ExecuteReader()
        If datar.HasRows Then
            datar.Read()
            devno = datar(0)

        Else

            Dim cmdstrr = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            cmdstrr.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            datar.Close()
            datar = cmdstrr.ExecuteReader
            If datar.HasRows Then
                datar.Read()
                devno = datar(0)
            End If

        End If
        datar.Close()
        functoret_finddeviceid = devno
    End Function

    ''' <summary>
    ''' Handles "vlan N", "vlan A-B", "name X" and "no vlan N". vlancmd is the whole line, and
    ''' vlancmd1 and vlancmd2 are its first two words. Existence is tested per device by scanning
    ''' vlan_info in code, with column 0 as the VLAN number and column 2 as the device reference. A
    ''' "vlan" line with other than two tokens does nothing.
    ''' </summary>
    Private Sub vlan_add1(ByVal vlancmd As String, ByVal vlancmd1 As String, ByVal vlancmd2 As String)
        Dim vname As String = ""
        Dim devno As Integer = functoret_finddeviceid()
        Dim tkns() As String = Split(vlancmd)

        If vlancmd1 = "vlan" Then
            If UBound(tkns) = 1 Then
                Dim ch_num As Integer = InStr(tkns(1), "-")
                If ch_num = 0 Then

                    Dim vlan_num As Integer = tkns(1)
                    Dim cmdstrrr = New OleDb.OleDbCommand("SELECT * from vlan_info", con)
                    Dim datavr As OleDbDataReader = cmdstrrr.ExecuteReader()
                    Dim vexi As Boolean = False

                    While datavr.Read
                        If vlan_num = datavr(0) And devno = datavr(2) Then
                            vexi = True
                            Exit While
                        End If
                    End While
                    datavr.Close()
                    ' A new VLAN becomes intvlan_num, so a following "name" line renames this row.
                    If vexi = False And vlan_num <> 1 Then
                        intvlan_num = vlan_num
                        Dim cmdstrvlinfo = New OleDb.OleDbCommand("INSERT INTO vlan_info (vlan_num,ref_dev) VALUES ( " _
                                                                  & vlan_num & "," & devno & ")", con)
                        cmdstrvlinfo.ExecuteNonQuery()

                    ElseIf vexi = False And vlan_num = 1 Then
                        ' After a refusal, intvlan_num is 0, so a following "name" targets VLAN 0
                        ' rather than the last VLAN created.
                        intvlan_num = 0
                        response = "VLAN " & vlan_num & "is the default vlan give a different number"
                        Exit Sub
                    ElseIf vexi = True Then
                        intvlan_num = 0
                        response = "This Vlan number already exists,give a different number"
                        prompt = "(config)#"
                        Exit Sub
                    End If


                ElseIf ch_num > 0 Then

                    ' "vlan 10-20" creates every number from 10 to 20 inclusive, except the default
                    ' VLAN 1, that this device has not yet; a start above the end creates none, and
                    ' intvlan_num is left unchanged.
                    Dim vlannumarr() As String = Split(tkns(1), "-")
                    Dim st_num, nd_num As Integer
                    st_num = vlannumarr(0)
                    nd_num = vlannumarr(1)
                    For vl_num As Integer = st_num To nd_num
                        If vl_num <> 1 And Not check_vlan_numberexists(vl_num, devno) Then
                            Dim cmdstrvlinfor = New OleDb.OleDbCommand("INSERT INTO vlan_info (vlan_num,ref_dev) VALUES ( " _
                                                                       & vl_num & "," & devno & ")", con)
                            cmdstrvlinfor.ExecuteNonQuery()
                        End If

                    Next
                    Exit Sub
                End If

            End If
        Else
            If vlancmd1 = "name" Then

                ' Only the second word is kept, so "name sales floor" stores sales. The row is
                ' picked by intvlan_num on this device.
                vname = tkns(1)
                Dim cmdstrvl1 = New OleDb.OleDbCommand("update vlan_info set vlan_name=? where ref_dev=" _
                                                       & devno & " and vlan_num=" & intvlan_num, con)
                cmdstrvl1.Parameters.AddWithValue("@vlan_name", vname)
                cmdstrvl1.ExecuteNonQuery()

            ElseIf vlancmd1 = "no" And vlancmd2 = "vlan" Then

                ' The number is the third token, as in "no vlan 10".
                Dim vlan_num As Integer = tkns(2)
                Dim cmdstrrr = New OleDb.OleDbCommand("SELECT * from vlan_info  ", con)
                Dim datavr As OleDbDataReader = cmdstrrr.ExecuteReader()
                Dim vexi As Boolean = False

                While datavr.Read
                    If vlan_num = datavr(0) And devno = datavr(2) Then
                        vexi = True
                        Exit While
                    End If
                End While
                datavr.Close()
                If vexi = True Then
                    ' Existence is checked and rows deleted by number on this device only.
                    Dim strcmdr1 = New OleDb.OleDbCommand("DELETE * from vlan_info where vlan_num = " & vlan_num & " and ref_dev = " & devno, con)
                    strcmdr1.ExecuteNonQuery()
                End If

                Dim dt As New DataTable
                Dim colnamm As String = ""
                ' Ports FastEthernet0/1 to 0/12 each have a "<port>_vlan" variable row. Any port
                ' of this device assigned to the removed number goes back to VLAN 1, even when the
                ' VLAN did not exist.
                For inpint As Integer = 1 To 12

                    int_port = "FastEthernet0/" & inpint & "_vlan"
                    Dim da As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
                    da.Fill(dt)
                    For Each r As DataRow In dt.Rows
                        For Each c As DataColumn In dt.Columns
                            If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                                colnamm = c.ColumnName
                                ' The stored value must convert to Integer; ports on other VLANs
                                ' keep their value.
                                If CInt(r(c)) <> vlan_num Then
                                    Exit For
                                Else

                                    Dim cmdstrvlinfor = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & colnamm & " = 1 where Config_Variable = '" & int_port & "' ", con)
                                    cmdstrvlinfor.ExecuteNonQuery()
                                    Exit For
                                End If

                            End If
                        Next
                        ' Only the first row returned for the port is examined.
                        Exit For
                    Next
                    ' Fill appends to the same DataTable, so its rows are cleared before the next
                    ' port is loaded.
                    dt.Rows.Clear()
                Next

            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns True if any device, or device ref_dev when it is given, already has this VLAN
    ''' number.
    ''' </summary>
    Private Function check_vlan_numberexists(ByVal intvalnum As Integer, Optional ByVal ref_dev As Integer = -1) As Boolean
        Dim cmdstrr = New OleDb.OleDbCommand("SELECT * from vlan_info  ", con)
        Dim excheck As Boolean
        Dim datavr As OleDbDataReader = cmdstrr.ExecuteReader()
        excheck = False
        While datavr.Read
            If intvalnum = datavr(0) And (ref_dev = -1 Or ref_dev = datavr(2)) Then
                excheck = True
                Exit While
            End If

        End While
        datavr.Close()
        check_vlan_numberexists = excheck
    End Function

    Private Function area_to_int(ByVal area As String) As Integer
        Dim octs() As String = Split(area, ".")
        If UBound(octs) <> 3 Then Return CInt(area)
        Return CInt(((CLng(octs(0)) * 256 + CLng(octs(1))) * 256 + CLng(octs(2))) * 256 + CLng(octs(3)))
    End Function

End Module
