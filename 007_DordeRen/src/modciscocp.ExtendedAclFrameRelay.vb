' Turns configuration commands into rows of an OLE DB database reached through the shared
' connection con. Extended access-list entries go to Ext_Aclist, frame-relay map changes go to the
' frame map table, and subinterface removal or addressing updates the interface tables. Each
' routine reads module-level state set elsewhere in modciscocp, chiefly deviceused,
' interface_type, subint_num and prompt, and first turns it into a database key (the device's
' dev_no or the interface's int_index) before writing. Commands arrive as one space-separated
' string, or through routvalues and scmds, and are read by fixed token positions. Address
' assignment runs condfor_ipaddresscommand, then check_subint_iprepeat, then frame_ip_insert,
' which passes the address to rout_ipadd.
Imports System.Runtime
Imports System.CodeDom.Compiler
Imports System.Data.OleDb
Imports System.Linq
Imports Newtonsoft
Partial Module modciscocp
    Public Sub extacclist_populate(ByVal acc_query As String)
        Dim wcmask, daddress, ip_address, taddr, protocol, minfo, soperator As String
        Dim dportocol As String
        Dim deny_flag, permit_flag As Boolean
        deny_flag = False
        permit_flag = False
        Dim start_ip, end_ip As Integer
        Dim pno As Integer
        Dim mfield As String
        mfield = ""
        pno = 0
        ' UA is stored in doptr whenever no port operator is recognised, and pno stays 0 whenever
        ' no port token is read.
        soperator = "UA"
        Dim sportoperand, dportoperand As String
        Dim source_address, wc_mask, dsn_address, dsn_mask As String
        Dim i, j, k, l, m As Integer
        Dim deviced As Integer
        Dim ext_cmd(), cmd_parse() As String
        deviced = 0
        ' deviced stays 0 when deviceused names no device row, and the row is then inserted with
        ' ref_device 0.
        Dim find_device As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        find_device.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader As OleDbDataReader = find_device.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            deviced = reader(0)
        End If
        reader.Close()
        ' Splitting on single spaces means doubled spaces yield empty tokens and shift every
        ' position read below.
        cmd_parse = Split(acc_query, " ")
        ip_address = cmd_parse(4)
        ' j > 0 means token 4 contains a dot, which is how later branches tell a dotted source
        ' address from the any and host keywords.
        j = InStr(ip_address, ".")
        ' The list number is converted to Integer here, so a non-numeric token 1 fails the
        ' conversion.
        start_ip = cmd_parse(1)
        ' When token 2 is neither keyword, both flags stay False and the row is still inserted.
        If cmd_parse(2) = "deny" Then
            deny_flag = True
        ElseIf (cmd_parse(2) = "permit") Then
            permit_flag = True
        End If
        protocol = cmd_parse(3)
        minfo = cmd_parse(4)
        If cmd_parse(4) = "any" And cmd_parse(5) = "any" Then
            source_address = "0.0.0.0"
            wc_mask = "255.255.255.255"
            dsn_address = "0.0.0.0"
            dsn_mask = "255.255.255.255"

            ' This layout carries no port, so doptr and dportno are left out of the insert.
            Dim ext_intmtreat As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device) values(?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat.Parameters.AddWithValue("?", protocol)
            ext_intmtreat.Parameters.AddWithValue("?", source_address)
            ext_intmtreat.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat.Parameters.AddWithValue("?", deviced)
            ext_intmtreat.ExecuteNonQuery()
        ElseIf j > 0 And cmd_parse(5) = "any" Then
            source_address = ip_address
            wc_mask = "0.0.0.0"
            dsn_address = "0.0.0.0"
            dsn_mask = "255.255.255.255"

            If UBound(cmd_parse) > 5 Then
                If Trim(cmd_parse(6)) <> "" Then
                    ' Only the four operator keywords are accepted at token 6; anything else
                    ' leaves soperator at UA.
                    If cmd_parse(6) = "eq" Or cmd_parse(6) = "lt" Or cmd_parse(6) = "gt" Or cmd_parse(6) = "neq" Then
                        soperator = cmd_parse(6)
                    End If
                End If
            End If
            If UBound(cmd_parse) > 6 Then
                If Trim(cmd_parse(7)) <> "" Then
                    mfield = cmd_parse(7)
                End If
                Dim ext_intmtreat6 As New OleDb.OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                ext_intmtreat6.Parameters.AddWithValue("?", UCase(mfield))
                reader = ext_intmtreat6.ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                    pno = reader(0)
                Else
                    reader.Close()
                    pno = cmd_parse(7)
                End If
            End If
            reader.Close()

            ' Inserts with operator and port; when no port tokens were given, these stay UA and 0.
            Dim ext_intmtreat7 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(?,?,?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat7.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat7.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat7.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat7.Parameters.AddWithValue("?", protocol)
            ext_intmtreat7.Parameters.AddWithValue("?", source_address)
            ext_intmtreat7.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat7.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat7.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat7.Parameters.AddWithValue("?", soperator)
            ext_intmtreat7.Parameters.AddWithValue("?", pno)
            ext_intmtreat7.Parameters.AddWithValue("?", deviced)
            ext_intmtreat7.ExecuteNonQuery()
        ElseIf cmd_parse(4) <> "host" And cmd_parse(6) = "any" Then
            source_address = cmd_parse(4)
            wc_mask = cmd_parse(5)
            dsn_address = "0.0.0.0"
            dsn_mask = "255.255.255.255"

            If UBound(cmd_parse) > 7 Then
                If Trim(cmd_parse(7)) <> "" Then
                    If cmd_parse(7) = "eq" Or cmd_parse(7) = "lt" Or cmd_parse(7) = "gt" Or cmd_parse(7) = "neq" Then
                        soperator = cmd_parse(7)
                    End If
                End If
                ' Token 8 is taken as the port name even when token 7 was not an operator keyword.
                If Trim(cmd_parse(8)) <> "" Then
                    mfield = cmd_parse(8)
                End If
                Dim ext_intmtreat8 As New OleDb.OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                ext_intmtreat8.Parameters.AddWithValue("?", UCase(mfield))
                reader = ext_intmtreat8.ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                    pno = reader(0)
                Else
                    reader.Close()
                    pno = cmd_parse(8)
                End If
            End If
            reader.Close()

            Dim ext_intmtreat9 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values " &
                                                         "(?,?,?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat9.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat9.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat9.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat9.Parameters.AddWithValue("?", protocol)
            ext_intmtreat9.Parameters.AddWithValue("?", source_address)
            ext_intmtreat9.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat9.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat9.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat9.Parameters.AddWithValue("?", soperator)
            ext_intmtreat9.Parameters.AddWithValue("?", pno)
            ext_intmtreat9.Parameters.AddWithValue("?", deviced)
            ext_intmtreat9.ExecuteNonQuery()

        ElseIf cmd_parse(4) = "host" And cmd_parse(6) <> "any" Then
            source_address = cmd_parse(5)
            dsn_address = cmd_parse(6)
            dsn_mask = "0.0.0.0"
            wc_mask = "0.0.0.0"

            If UBound(cmd_parse) > 6 Then
                If cmd_parse(6) = "host" Then
                    dsn_address = cmd_parse(7)
                ElseIf cmd_parse(7) <> "log" Then
                    dsn_mask = cmd_parse(7)
                End If
            End If
            If UBound(cmd_parse) > 7 Then
                If Trim(cmd_parse(8)) <> "" Then
                    If cmd_parse(8) = "eq" Or cmd_parse(8) = "lt" Or cmd_parse(8) = "gt" Or cmd_parse(8) = "neq" Then
                        soperator = cmd_parse(8)
                    End If
                End If
            End If
            ' Here the Protocols lookup runs only when token 9 is non-blank, so a blank port token
            ' leaves pno at 0.
            If UBound(cmd_parse) > 8 Then
                If Trim(cmd_parse(9)) <> "" Then
                    mfield = cmd_parse(9)
                    Dim ext_intmtreat10 As New OleDb.OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                    ext_intmtreat10.Parameters.AddWithValue("?", UCase(mfield))
                    reader = ext_intmtreat10.ExecuteReader()
                    If reader.HasRows Then
                        reader.Read()
                        pno = reader(0)
                    Else
                        reader.Close()
                        pno = cmd_parse(9)
                    End If
                    reader.Close()
                End If
            End If
            Dim ext_intmtreat11 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(?,?,?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat11.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat11.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat11.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat11.Parameters.AddWithValue("?", protocol)
            ext_intmtreat11.Parameters.AddWithValue("?", source_address)
            ext_intmtreat11.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat11.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat11.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat11.Parameters.AddWithValue("?", soperator)
            ext_intmtreat11.Parameters.AddWithValue("?", pno)
            ext_intmtreat11.Parameters.AddWithValue("?", deviced)
            ext_intmtreat11.ExecuteNonQuery()

        ElseIf cmd_parse(4) = "any" And cmd_parse(5) = "host" Then
            source_address = "0.0.0.0"
            wc_mask = "255.255.255.255"
            dsn_address = cmd_parse(6)
            dsn_mask = "0.0.0.0"
            If UBound(cmd_parse) > 7 Then
                soperator = cmd_parse(7)
                mfield = cmd_parse(8)
                Dim ext_intmtreat7 As New OleDb.OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                ext_intmtreat7.Parameters.AddWithValue("?", UCase(mfield))
                reader = ext_intmtreat7.ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                    pno = reader(0)
                Else
                    reader.Close()
                    pno = cmd_parse(8)
                End If
                reader.Close()
            End If
            Dim ext_intmtreat3 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device)values(?,?,?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat3.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat3.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat3.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat3.Parameters.AddWithValue("?", protocol)
            ext_intmtreat3.Parameters.AddWithValue("?", source_address)
            ext_intmtreat3.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat3.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat3.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat3.Parameters.AddWithValue("?", soperator)
            ext_intmtreat3.Parameters.AddWithValue("?", pno)
            ext_intmtreat3.Parameters.AddWithValue("?", deviced)
            ext_intmtreat3.ExecuteNonQuery()

        ElseIf UBound(cmd_parse) >= 7 And j > 0 And cmd_parse(6) <> "host" Then
            wcmask = cmd_parse(5)
            k = InStr(wcmask, ".")
            daddress = cmd_parse(6)
            l = InStr(daddress, ".")
            Dim dsn_wc_mask As String
            dsn_wc_mask = cmd_parse(7)
            m = InStr(dsn_wc_mask, ".")
            source_address = ip_address
            wc_mask = wcmask
            dsn_address = daddress
            dsn_mask = dsn_wc_mask

            Dim ext_intmtreat1 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device)values(?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat1.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat1.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat1.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat1.Parameters.AddWithValue("?", protocol)
            ext_intmtreat1.Parameters.AddWithValue("?", source_address)
            ext_intmtreat1.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat1.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat1.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat1.Parameters.AddWithValue("?", deviced)
            ext_intmtreat1.ExecuteNonQuery()

        ElseIf cmd_parse(4) = "host" And cmd_parse(6) = "any" Then
            source_address = cmd_parse(5)
            wc_mask = "0.0.0.0"
            dsn_address = "0.0.0.0"
            dsn_mask = "255.255.255.255"
            If UBound(cmd_parse) > 7 Then
                soperator = cmd_parse(7)
                mfield = cmd_parse(8)
                Dim ext_intmtreat5 As New OleDb.OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                ext_intmtreat5.Parameters.AddWithValue("?", UCase(mfield))
                reader = ext_intmtreat5.ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                    pno = reader(0)
                Else
                    reader.Close()
                    pno = cmd_parse(8)
                End If
                reader.Close()
            End If
            Dim ext_intmtreat9 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(?,?,?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat9.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat9.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat9.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat9.Parameters.AddWithValue("?", protocol)
            ext_intmtreat9.Parameters.AddWithValue("?", source_address)
            ext_intmtreat9.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat9.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat9.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat9.Parameters.AddWithValue("?", soperator)
            ext_intmtreat9.Parameters.AddWithValue("?", pno)
            ext_intmtreat9.Parameters.AddWithValue("?", deviced)
            ext_intmtreat9.ExecuteNonQuery()
        ElseIf cmd_parse(6) = "host" Then
            source_address = cmd_parse(4)
            wc_mask = cmd_parse(5)
            dsn_address = cmd_parse(7)
            dsn_mask = "0.0.0.0"

            Dim ext_intmtreat19 As New OleDb.OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device)values(?,?,?,?,?,?,?,?,?)", con)
            ext_intmtreat19.Parameters.AddWithValue("?", start_ip)
            ext_intmtreat19.Parameters.AddWithValue("?", permit_flag)
            ext_intmtreat19.Parameters.AddWithValue("?", deny_flag)
            ext_intmtreat19.Parameters.AddWithValue("?", protocol)
            ext_intmtreat19.Parameters.AddWithValue("?", source_address)
            ext_intmtreat19.Parameters.AddWithValue("?", wc_mask)
            ext_intmtreat19.Parameters.AddWithValue("?", dsn_address)
            ext_intmtreat19.Parameters.AddWithValue("?", dsn_mask)
            ext_intmtreat19.Parameters.AddWithValue("?", deviced)
            ext_intmtreat19.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Requires a selected subinterface; when subint_num is empty, only the response text is set.
    ''' Otherwise it looks up the int_index of the current device's interface, and disp_no stays 0
    ''' when no row matches.
    ''' </summary>
    Private Sub frame_dlci_insert()
        Dim temp As Integer
        temp = routvalues(0)
        If subint_num = "" Then
            response = ("Please create the subinterface fiirst")
        Else
            ' Joins the frame device table to its interface table on dev_no = ref, filtered by
            ' device and interface name. Column 1 of the result is the interface's int_index,
            ' which frame map rows store in ref.
            Dim frame_dlci_insert2 As New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
            frame_dlci_insert2.Parameters.AddWithValue("?", If(deviceused, ""))
            frame_dlci_insert2.Parameters.AddWithValue("?", If(interface_type, ""))
            Dim reader4 As OleDbDataReader = frame_dlci_insert2.ExecuteReader()
            Dim disp_no As Integer
            If reader4.HasRows Then
                reader4.Read()
                disp_no = reader4(1)
            End If
            reader4.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles a frame-relay map removal for the current interface, keyed by the interface's
    ''' int_index (0 when it is not found). Tokens are 3 protocol, 4 destination address and 5 DLCI,
    ''' followed by an optional broadcast and frame type. The token count picks the form: more than
    ''' eight tokens change nothing, and fewer than six fail at the DLCI read.
    ''' </summary>
    Public Sub frame_map_remove(ByVal frame_query As String)
        Dim cmdparse() As String
        Dim portnum As Integer
        Dim nosp As Integer
        Dim frame_remove As New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        frame_remove.Parameters.AddWithValue("?", If(deviceused, ""))
        frame_remove.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim reader As OleDbDataReader = frame_remove.ExecuteReader()
        Dim dispno As Integer
        If reader.HasRows Then
            reader.Read()
            dispno = reader(1)
        End If
        reader.Close()

        cmdparse = Split(frame_query, " ")
        nosp = UBound(cmdparse)
        portnum = cmdparse(5)
        ' In subinterface mode the map row is overwritten, not deleted. The row for this interface
        ' and subinterface number gets the command's protocol, address and DLCI, and its broadcast
        ' and frame_type are reset from the options given.
        If prompt = "(config-subif)#" Then
            If nosp = 5 Then
                Dim frame_remove4 As New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 0 ,frame_type = 'NA' where ref = ? and subint_num = ? ", con)
                frame_remove4.Parameters.AddWithValue("?", cmdparse(3))
                frame_remove4.Parameters.AddWithValue("?", cmdparse(4))
                frame_remove4.Parameters.AddWithValue("?", portnum)
                frame_remove4.Parameters.AddWithValue("?", dispno)
                frame_remove4.Parameters.AddWithValue("?", If(subint_num, ""))
                frame_remove4.ExecuteNonQuery()
            ElseIf nosp = 6 Then
                ' Options are read from scmds rather than cmdparse, so scmds must hold the tokens
                ' of the same command. A token at position 6 other than broadcast is stored as the
                ' frame type, with broadcast 0.
                If scmds(6) = "broadcast" Then
                    Dim frame_remove5 As New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 1 ,frame_type = 'NA' where ref = ? and subint_num = ? ", con)
                    frame_remove5.Parameters.AddWithValue("?", cmdparse(3))
                    frame_remove5.Parameters.AddWithValue("?", cmdparse(4))
                    frame_remove5.Parameters.AddWithValue("?", portnum)
                    frame_remove5.Parameters.AddWithValue("?", dispno)
                    frame_remove5.Parameters.AddWithValue("?", If(subint_num, ""))
                    frame_remove5.ExecuteNonQuery()
                Else
                    Dim frame_remove6 As New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 0 ,frame_type = ? where ref = ? and subint_num = ? ", con)
                    frame_remove6.Parameters.AddWithValue("?", cmdparse(3))
                    frame_remove6.Parameters.AddWithValue("?", cmdparse(4))
                    frame_remove6.Parameters.AddWithValue("?", portnum)
                    frame_remove6.Parameters.AddWithValue("?", scmds(6))
                    frame_remove6.Parameters.AddWithValue("?", dispno)
                    frame_remove6.Parameters.AddWithValue("?", If(subint_num, ""))
                    frame_remove6.ExecuteNonQuery()
                End If
            ElseIf nosp = 7 Then
                ' With eight tokens, position 6 is assumed to be broadcast and is not checked;
                ' position 7 becomes frame_type.
                Dim frame_remove6 As New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = ?,broadcast = 1 ,frame_type = ? where ref = ? and subint_num = ? ", con)
                frame_remove6.Parameters.AddWithValue("?", cmdparse(3))
                frame_remove6.Parameters.AddWithValue("?", cmdparse(4))
                frame_remove6.Parameters.AddWithValue("?", portnum)
                frame_remove6.Parameters.AddWithValue("?", scmds(7))
                frame_remove6.Parameters.AddWithValue("?", dispno)
                frame_remove6.Parameters.AddWithValue("?", If(subint_num, ""))
                frame_remove6.ExecuteNonQuery()
            End If
        ElseIf prompt = "(config-if)#" Then
            ' Interface mode deletes instead of updating. The same token count decides which
            ' broadcast and frame_type values the stored row must have. Any other prompt leaves
            ' the map table unchanged.
            If nosp = 5 Then
                ' As in subinterface mode, the protocol is at 3 and the destination at 4. Only rows
                ' of the interface itself (subint_num -1, subint_ip and subint_mask 'NA', as
                ' frame_map_insert stores them) match, so maps on subinterfaces are never deleted
                ' here. broadcast and frame_type must equal the stored values, so the command has
                ' to repeat the same options.
                Dim frame_remove5 As New OleDb.OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = ? and broadcast = 0 and frame_type = 'NA' and ref = ?", con)
                frame_remove5.Parameters.AddWithValue("?", cmdparse(3))
                frame_remove5.Parameters.AddWithValue("?", cmdparse(4))
                frame_remove5.Parameters.AddWithValue("?", portnum)
                frame_remove5.Parameters.AddWithValue("?", dispno)
                frame_remove5.ExecuteNonQuery()
            ElseIf nosp = 6 Then
                If scmds(6) = "broadcast" Then
                    Dim frame_remove6 As New OleDb.OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = ? and broadcast = 1 and frame_type = 'NA' and ref = ?", con)
                    frame_remove6.Parameters.AddWithValue("?", cmdparse(3))
                    frame_remove6.Parameters.AddWithValue("?", cmdparse(4))
                    frame_remove6.Parameters.AddWithValue("?", portnum)
                    frame_remove6.Parameters.AddWithValue("?", dispno)
                    frame_remove6.ExecuteNonQuery()
                Else
                    Dim frame_remove6 As New OleDb.OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = ? and broadcast = 0 and frame_type = ? and ref = ?", con)
                    frame_remove6.Parameters.AddWithValue("?", cmdparse(3))
                    frame_remove6.Parameters.AddWithValue("?", cmdparse(4))
                    frame_remove6.Parameters.AddWithValue("?", portnum)
                    frame_remove6.Parameters.AddWithValue("?", scmds(6))
                    frame_remove6.Parameters.AddWithValue("?", dispno)
                    frame_remove6.ExecuteNonQuery()
                End If
            ElseIf nosp = 7 Then
                ' As in subinterface mode, position 6 is not checked when there are eight tokens.
                ' The row must have broadcast 1 and the frame type from position 7.
                Dim frame_remove6 As New OleDb.OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = ? and broadcast = 1 and frame_type = ? and ref = ?", con)
                frame_remove6.Parameters.AddWithValue("?", cmdparse(3))
                frame_remove6.Parameters.AddWithValue("?", cmdparse(4))
                frame_remove6.Parameters.AddWithValue("?", portnum)
                frame_remove6.Parameters.AddWithValue("?", scmds(7))
                frame_remove6.Parameters.AddWithValue("?", dispno)
                frame_remove6.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the current subinterface. It deletes the subinterface's frame map rows, then its
    ''' rows in riptbl, osiptbl and eiiptbl, and finally resets the peer interface's next-hop fields
    ''' to UA. The subinterface name is interface_type, a dot and subint_num, so Serial0/0 with 1
    ''' gives Serial0/0.1. subint_num is left at -1.
    ''' </summary>
    Public Sub frame_subint_remove()
        Dim reader As OleDbDataReader
        Dim temp, dispno As Integer
        Dim interface_name As String
        Dim next_hop_device, next_hop_int As String
        next_hop_device = ""
        next_hop_int = ""
        ' temp is the first column of the device row and is used below as ref in the interface
        ' tables. It stays 0 when the device is unknown.
        Dim find_indexnum As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        find_indexnum.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = find_indexnum.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            temp = reader(0)
        End If
        reader.Close()
        Dim subintno As Integer
        ' subintno is the parent interface's int_index, which frame map rows carry in ref.
        Dim frame_interface_no As New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        frame_interface_no.Parameters.AddWithValue("?", If(deviceused, ""))
        frame_interface_no.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = frame_interface_no.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            subintno = reader(1)
        End If
        reader.Close()
        ' The name is built before subint_num is reset a few steps below, so the later deletes
        ' still use the removed subinterface's name.
        interface_name = interface_type & "." & subint_num
        ' Deletes every map row of this subinterface on the parent interface.
        Dim frame_remove As New OleDb.OleDbCommand("DELETE * from " & frmaptble & " where subint_num = ? and ref = ?", con)
        frame_remove.Parameters.AddWithValue("?", If(subint_num, ""))
        frame_remove.Parameters.AddWithValue("?", subintno)
        frame_remove.ExecuteNonQuery()
        ' -1 is the subint_num that interface-level map rows carry, as the config-if deletes in
        ' frame_map_remove require.
        subint_num = -1
        ' Columns 5 and 6 of the subinterface's riptbl row are read as the next-hop device and
        ' interface. They must be read before that row is deleted below, and both stay empty when
        ' there is no such row.
        Dim find_nexthop_dev_int As New OleDb.OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = ?", con)
        find_nexthop_dev_int.Parameters.AddWithValue("?", interface_name)
        find_nexthop_dev_int.Parameters.AddWithValue("?", temp)
        reader = find_nexthop_dev_int.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            next_hop_device = reader(5)
            next_hop_int = reader(6)
        End If
        reader.Close()

        ' The same name and device key remove the subinterface from all three interface tables.
        Dim subint_remove1 As New OleDb.OleDbCommand("DELETE * from " & riptbl & " where int_name = ? and ref = ?", con)
        subint_remove1.Parameters.AddWithValue("?", interface_name)
        subint_remove1.Parameters.AddWithValue("?", temp)
        subint_remove1.ExecuteNonQuery()
        Dim subint_remove2 As New OleDb.OleDbCommand("DELETE * from " & osiptbl & " where int_name = ? and ref = ?", con)
        subint_remove2.Parameters.AddWithValue("?", interface_name)
        subint_remove2.Parameters.AddWithValue("?", temp)
        subint_remove2.ExecuteNonQuery()
        Dim subint_remove3 As New OleDb.OleDbCommand("DELETE * from " & eiiptbl & " where int_name = ? and ref = ?", con)
        subint_remove3.Parameters.AddWithValue("?", interface_name)
        subint_remove3.Parameters.AddWithValue("?", temp)
        subint_remove3.ExecuteNonQuery()
        ' UA is the value the UPDATEs below write for a cleared next hop, so a next hop that is UA
        ' or empty has no peer to reset.
        If next_hop_device <> "" And next_hop_device <> "UA" Then
            Dim find_nexthop_dev As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            find_nexthop_dev.Parameters.AddWithValue("?", next_hop_device)
            reader = find_nexthop_dev.ExecuteReader()
            ' temp is reused for the peer's device number. A peer name missing from rdevtble
            ' skips the peer cleanup.
            Dim peer_found As Boolean = reader.Read()
            If peer_found Then temp = reader(0)
            If peer_found And next_hop_int <> "" And next_hop_int <> "UA" Then
                ' The peer interface is matched by name and by the peer's device number. Its
                ' next-hop device, interface, address and mask are set to UA in each of the three
                ' tables.
                Dim nexthop_int_remove1 As New OleDb.OleDbCommand("UPDATE " & riptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = ?", con)
                nexthop_int_remove1.Parameters.AddWithValue("?", next_hop_int)
                nexthop_int_remove1.Parameters.AddWithValue("?", temp)
                nexthop_int_remove1.ExecuteNonQuery()
                Dim nexthop_int_remove2 As New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = ?", con)
                nexthop_int_remove2.Parameters.AddWithValue("?", next_hop_int)
                nexthop_int_remove2.Parameters.AddWithValue("?", temp)
                nexthop_int_remove2.ExecuteNonQuery()
                Dim nexthop_int_remove3 As New OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = ?", con)
                nexthop_int_remove3.Parameters.AddWithValue("?", next_hop_int)
                nexthop_int_remove3.Parameters.AddWithValue("?", temp)
                nexthop_int_remove3.ExecuteNonQuery()
            End If
            reader.Close()

        End If
    End Sub

    ''' <summary>
    ''' The address and mask come from routvalues(0) and routvalues(1). They are assigned only when
    ''' check_subint_iprepeat finds no clash; otherwise only response is set.
    ''' </summary>
    Private Sub condfor_ipaddresscommand()
        Dim ip_add, ip_mask As String
        ip_add = routvalues(0)
        ip_mask = routvalues(1)
        If check_subint_iprepeat(ip_add) = False Then
            frame_ip_insert(ip_add, ip_mask)
        Else
            response = ("This address is already assigned.Please choose another Address")
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the address is already taken. That is the case when riptbl has any row
    ''' with this ip, or when exactly one frame map row on another device, interface or subinterface
    ''' holds it as subint_ip.
    ''' </summary>
    Public Function check_subint_iprepeat(ByVal ip_address As String) As Boolean
        Dim reader4 As OleDbDataReader
        Dim check_iprepeat As New OleDb.OleDbCommand("SELECT ip FROM " & riptbl & " where ip = ? ", con)
        check_iprepeat.Parameters.AddWithValue("?", If(ip_address, ""))
        reader4 = check_iprepeat.ExecuteReader()
        Dim checkpass1, checkpass2 As Boolean
        checkpass1 = False
        If reader4.HasRows Then
            reader4.Read()
            checkpass1 = True
        End If
        reader4.Close()
        Dim check_vblestbl As New OleDb.OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        reader4 = check_vblestbl.ExecuteReader()
        checkpass2 = False
        Dim check_ip_rvblestble As String
        While reader4.Read
            check_ip_rvblestble = reader4(0)
        End While
        reader4.Close()

        ' Joins the device, interface and map tables, so each map row holding the address comes
        ' with its device name, interface name and subinterface number.
        Dim check_subint_ipaddress As New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name, " & frmaptble & ".subint_num," & frmaptble & ".subint_ip FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frmaptble & ".subint_ip = ? ", con)
        check_subint_ipaddress.Parameters.AddWithValue("?", If(ip_address, ""))
        reader4 = check_subint_ipaddress.ExecuteReader()
        Dim count As Integer
        While reader4.Read
            ' Rows for the current device, interface and subinterface are not counted, so
            ' re-entering the address this subinterface already has does not clash here. Interface
            ' names and subinterface numbers are compared without regard to case.
            If reader4(0) <> deviceused Or StrComp(reader4(1), interface_type, CompareMethod.Text) <> 0 Or StrComp(reader4(2), subint_num, CompareMethod.Text) <> 0 Then
                count = count + 1
            End If
        End While
        reader4.Close()
        ' count must equal exactly 1. Example: one matching map row on another device gives True,
        ' while no such row gives False unless riptbl already holds the address.
        If count = 1 Or checkpass1 = True Or checkpass2 = True Then
            check_subint_iprepeat = True
        Else
            check_subint_iprepeat = False
        End If
    End Function
    ''' <summary>
    ''' Needs a selected subinterface; when subint_num is empty, only response is set. Otherwise the
    ''' interface lookup runs, and the address and mask are passed to rout_ipadd with deviceused and
    ''' the subinterface name, so Serial0/0 with subint_num 1 is stored as Serial0/0.1.
    ''' </summary>
    Public Sub frame_ip_insert(ByVal ip_add As String, ByVal mask_add As String)
        If subint_num = "" Then
            response = ("Please create the suninterface fiirst")
        Else
            Dim frame_dlci_insert2 As New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
            frame_dlci_insert2.Parameters.AddWithValue("?", If(deviceused, ""))
            frame_dlci_insert2.Parameters.AddWithValue("?", If(interface_type, ""))
            Dim reader4 As OleDbDataReader = frame_dlci_insert2.ExecuteReader()
            Dim disp_no As Integer
            If reader4.HasRows Then
                reader4.Read()
                disp_no = reader4(1)
            End If
            reader4.Close()
            Dim subint_name As String
            subint_name = interface_type & "." & subint_num
            rout_ipadd(ip_add, mask_add, deviceused, subint_name)
        End If
    End Sub
End Module
