Imports System.Data.OleDb

Partial Module modciscocp

#Region "END CONFIGURATION MODE"
    Private Sub access_list_populate(access_query As String, comp_cmd_typed As String)

        ' Splitting on a single space means two adjacent spaces yield an empty token, which shifts
        ' every later position this method reads by index.
        Dim access_query_val() As String = Split(access_query, " ")
        ' wild_mask is module-level, so it is reset on every call to keep a previous statement's
        ' mask from carrying over.
        wild_mask = "0.0.0.0" ' wildcard mask
        Dim comp_cmd_val() As String = Split(comp_cmd_typed, " ")
        ' Left False unless token 2 is exactly deny, so permit and any other word are stored alike
        ' as a non-deny entry.
        Dim deny As Boolean
        ' Looks up the device number for deviceused. A Nothing device name is passed as an empty
        ' string instead.
        Dim cmdval As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdval.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader As OleDbDataReader = cmdval.ExecuteReader()
        Dim ndxval_dev As Integer
        ' If the device name has no row, ndxval_dev stays 0 and the row is stored with device
        ' reference 0.
        If reader.HasRows = True Then
            reader.Read()
            ndxval_dev = reader.Item(0)
        End If
        reader.Close()
        If UBound(access_query_val) = 4 And access_query_val(3) <> "host" Then
            wild_mask = access_query_val(4)
        ElseIf UBound(access_query_val) = 4 And access_query_val(3) = "host" Then
            wild_mask = "0.0.0.0"
            ' Copying the host address into slot 3 lets the insert below read the address from the
            ' same position whether or not the host keyword was used.
            access_query_val(3) = access_query_val(4)
        End If
        If access_query_val(2) = "deny" Then
            deny = True
        End If
        If comp_cmd_val(3) = "any" Then
            wild_mask = "255.255.255.255"
            Dim ipusedtemp As String = "0.0.0.0"
            ' The Boolean deny is concatenated into the SQL text, where VB renders it as True or
            ' False, and the device number goes in as a plain integer. Only the list number and
            ' the mask go through parameters.
            cmdval = New OleDbCommand("INSERT INTO access_list (accesslist_num,ip,wildcard_mask,deny,ref_devce) VALUES (?,'" & ipusedtemp & "',?," & deny & "," & ndxval_dev & ")", con)
            ' OleDb parameters are positional and the ? names are ignored, so the order of these
            ' AddWithValue calls must match the order of the placeholders in the VALUES list.
            cmdval.Parameters.AddWithValue("?", access_query_val(1))
            cmdval.Parameters.AddWithValue("?", wild_mask)
            cmdval.ExecuteNonQuery()
        Else
            ' Here the address token is the second parameter, between the list number and the
            ' mask. That token is either token 3 as typed or the host address moved into it.
            cmdval = New OleDbCommand("INSERT INTO access_list (accesslist_num,ip,wildcard_mask,deny,ref_devce) VALUES (?,?,?," & deny & "," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", access_query_val(1))
            cmdval.Parameters.AddWithValue("?", access_query_val(3))
            cmdval.Parameters.AddWithValue("?", wild_mask)
            cmdval.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Stores one extended access-list statement as a single Ext_Aclist row. Token 1 is the list
    ''' number, token 2 the action, and token 3 is written to the prot_type column. Tokens from 4 on
    ''' are matched against a fixed sequence of shapes (any/any, dotted source, source with
    ''' wildcard, host forms). The matching shape fills the source and destination addresses and
    ''' wildcards and, for some shapes, an operator and a port number. Port names are turned into
    ''' numbers through the Protocols table. Both the permit and the deny flag are written, so a row
    ''' can have neither set.
    ''' </summary>
    Public Sub extacclist_populate(acc_query As String)
        Dim prot_type As String = ""
        Dim destadd As String
        Dim destoptr As String = "UA"
        Dim prot_val As Integer
        Dim acl_permit As Boolean = False
        Dim acl_deny As Boolean = False
        Dim port_number, acl_num As Integer
        ' The device number is resolved first, and ndxval_dev is concatenated into every insert
        ' below as ref_device.
        Dim cmdval As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdval.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader As OleDbDataReader = cmdval.ExecuteReader()
        Dim ndxval_dev As Integer
        ' If the device name has no row, ndxval_dev stays 0 and the row is stored with device
        ' reference 0.
        If reader.HasRows = True Then
            reader.Read()
            ndxval_dev = reader.Item(0)
        End If
        reader.Close()
        Dim acc_val() As String = Split(acc_query, " ")
        ' Reading token 4 here means a statement with fewer than five tokens throws before any
        ' branch is tried.
        Dim sourceadd As String = acc_val(4)
        ' port_number holds the 1-based position of the first dot in token 4. Any value above 0
        ' means the source was typed as a dotted address rather than a keyword such as any or
        ' host.
        port_number = InStr(sourceadd, ".")
        Dim sourceaddwc As String
        Dim acl_source As String
        Dim srcoptr As String
        ' UA is the value stored in doptr when no comparison operator token is recognised.
        srcoptr = "UA"
        ' acl_num is Integer, so a non-numeric list number throws at this conversion.
        acl_num = acc_val(1)
        ' If token 2 is neither deny nor permit, both flags stay False.
        If acc_val(2) = "deny" Then
            acl_deny = True
        ElseIf acc_val(2) = "permit" Then
            acl_permit = True
        End If
        ' Token 3 is kept as acl_source and written to the prot_type column of every insert. The
        ' separate prot_type variable below holds a port token instead.
        acl_source = acc_val(3)
        ' Branches are tried in order and the first match wins, so moving one changes how a
        ' statement is read. VB's And evaluates both sides, so acc_val(5) is read for every
        ' statement and fewer than six tokens throws. If no branch matches, nothing is inserted.
        If (acc_val(4) = "any" And acc_val(5) = "any") Then
            Dim sourceadd1 As String = "0.0.0.0"
            Dim sourceaddwc1 As String = "255.255.255.255"
            Dim destadd1 As String = "0.0.0.0"
            Dim destaddwc1 As String = "255.255.255.255"
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device) values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd1)
            cmdval.Parameters.AddWithValue("?", sourceaddwc1)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.ExecuteNonQuery()
        ElseIf port_number > 0 And acc_val(5) = "any" Then
            sourceadd = acc_val(4)
            Dim sourceaddwc1 As String = "0.0.0.0"
            Dim destadd1 As String = "0.0.0.0"
            Dim destaddwc1 As String = "255.255.255.255"
            ' UBound above 5 means a token 6 exists, and only then can an operator be read.
            If UBound(acc_val) > 5 Then
                If Trim(acc_val(6)) <> "" Then
                    ' Only eq, lt, gt and neq are accepted as operators. Any other word in this
                    ' position leaves srcoptr at UA, while the next token is still used as the
                    ' port.
                    If acc_val(6) = "eq" Or acc_val(6) = "lt" Or acc_val(6) = "gt" Or acc_val(6) = "neq" Then
                        srcoptr = acc_val(6)
                    End If
                End If
            End If
            ' The port token is first looked up by upper-cased name in Protocols. If it is absent
            ' there, it is converted to Integer directly, so an unknown name throws. With no port
            ' token, prot_val stays 0 and 0 is stored as the port.
            If UBound(acc_val) > 6 Then
                If Trim(acc_val(7)) <> "" Then
                    prot_type = acc_val(7)
                End If
                ' A blank token 7 leaves prot_type empty. If the lookup then finds no row, the
                ' Else arm converts that blank token to Integer, which throws.
                cmdval = New OleDbCommand("select Prot_num from Protocols where Prot_name = ?", con)
                cmdval.Parameters.AddWithValue("?", UCase(prot_type))
                reader = cmdval.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    ' prot_val is an Integer, so the Prot_num value is converted on assignment.
                    ' The reader stays open until the Close after this If, which runs on every
                    ' path.
                    prot_val = reader.Item(0)
                Else
                    reader.Close()
                    prot_val = acc_val(7)
                End If
            End If
            reader.Close()
            ' The number in prot_val and the device number are concatenated into the SQL; prot_val
            ' is 0 when no port token was given. The six ? placeholders are filled in order with
            ' protocol, source, source wildcard, destination, destination wildcard and operator.
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?,?," & prot_val & "," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", sourceaddwc1)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.Parameters.AddWithValue("?", srcoptr)
            cmdval.ExecuteNonQuery()
        ElseIf acc_val(4) <> "host" And acc_val(6) = "any" Then
            sourceadd = acc_val(4)
            sourceaddwc = acc_val(5)
            Dim destadd1 As String = "0.0.0.0"
            Dim destaddwc1 As String = "255.255.255.255"
            ' Operator and port are read only when token 8 exists (UBound above 7). With a shorter
            ' tail, srcoptr stays UA and prot_val stays 0.
            If UBound(acc_val) > 7 Then
                If Trim(acc_val(7)) <> "" Then
                    If acc_val(7) = "eq" Or acc_val(7) = "lt" Or acc_val(7) = "gt" Or acc_val(7) = "neq" Then
                        srcoptr = acc_val(7)
                    End If
                End If
                If Trim(acc_val(8)) <> "" Then
                    prot_type = acc_val(8)
                End If
                cmdval = New OleDbCommand("select Prot_num from Protocols where Prot_name = ?", con)
                cmdval.Parameters.AddWithValue("?", UCase(prot_type))
                reader = cmdval.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    prot_val = reader.Item(0)
                Else
                    reader.Close()
                    prot_val = acc_val(8)
                End If
            End If
            reader.Close()
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values (" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?,?," & prot_val & "," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", sourceaddwc)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.Parameters.AddWithValue("?", srcoptr)
            cmdval.ExecuteNonQuery()
        ElseIf acc_val(4) = "host" And acc_val(6) <> "any" Then
            sourceadd = acc_val(5)
            destadd = acc_val(6)
            Dim sourceaddwc1 As String = "0.0.0.0"
            Dim destaddwc1 As String = "0.0.0.0"
            If UBound(acc_val) > 6 Then
                If acc_val(6) = "host" Then
                    destadd = acc_val(7)
                ElseIf acc_val(7) <> "log" Then
                    destaddwc1 = acc_val(7)
                End If
            End If
            If UBound(acc_val) > 7 Then
                If Trim(acc_val(8)) <> "" Then
                    If acc_val(8) = "eq" Or acc_val(8) = "lt" Or acc_val(8) = "gt" Or acc_val(8) = "neq" Then
                        srcoptr = acc_val(8)
                    End If
                End If
            End If
            ' Unlike the earlier branches, the Protocols lookup here runs only when token 9 is
            ' present and non-blank. A statement without a port therefore keeps prot_val at 0 and
            ' opens no reader.
            If UBound(acc_val) > 8 Then
                If Trim(acc_val(9)) <> "" Then
                    prot_type = acc_val(9)
                    cmdval = New OleDbCommand("select Prot_num from Protocols where Prot_name = ?", con)
                    cmdval.Parameters.AddWithValue("?", UCase(prot_type))
                    reader = cmdval.ExecuteReader()
                    If reader.HasRows = True Then
                        reader.Read()
                        prot_val = reader.Item(0)
                    Else
                        reader.Close()
                        prot_val = acc_val(9)
                    End If
                    reader.Close()
                End If
            End If
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?,?," & prot_val & "," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", sourceaddwc1)
            cmdval.Parameters.AddWithValue("?", destadd)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.Parameters.AddWithValue("?", srcoptr)
            cmdval.ExecuteNonQuery()
        ElseIf acc_val(4) = "any" And acc_val(5) = "host" Then
            sourceadd = "0.0.0.0"
            destadd = "255.255.255.255"
            Dim destadd1 As String = acc_val(6)
            Dim destaddwc1 As String = "0.0.0.0"
            Dim srcoptr1 As String = srcoptr
            ' With at least nine tokens, token 7 is stored as the operator without checking it
            ' against eq, lt, gt or neq, and token 8 is looked up as the port. Otherwise the
            ' operator stays UA and the port stays 0.
            If UBound(acc_val) > 7 Then
                srcoptr1 = acc_val(7)
                prot_type = acc_val(8)
                cmdval = New OleDbCommand("select Prot_num from Protocols where Prot_name = ?", con)
                cmdval.Parameters.AddWithValue("?", UCase(prot_type))
                reader = cmdval.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    prot_val = reader.Item(0)
                Else
                    reader.Close()
                    prot_val = acc_val(8)
                End If
                reader.Close()
            End If
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device)values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?,?," & prot_val & "," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", destadd)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.Parameters.AddWithValue("?", srcoptr1)
            cmdval.ExecuteNonQuery()
        ElseIf UBound(acc_val) >= 7 And port_number > 0 And acc_val(6) <> "host" Then
            Dim sourceadd1 As String = acc_val(5)
            Dim port_number1 As Integer
            port_number1 = InStr(sourceadd1, ".")
            Dim destadd2 As String = acc_val(6)
            Dim port_number2 As Integer
            port_number2 = InStr(destadd2, ".")
            Dim destaddwc2 As String = acc_val(7)
            Dim port_number3 As Integer
            port_number3 = InStr(destaddwc2, ".")
            sourceadd = acc_val(4)
            destadd = sourceadd1
            Dim destadd1 As String = destadd2
            Dim destaddwc1 As String = destaddwc2
            ' destadd holds token 5 and is passed as the source wildcard. destadd1 and destaddwc1
            ' hold tokens 6 and 7 and are passed as the destination and its wildcard, following
            ' the placeholder order.
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device)values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", destadd)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.ExecuteNonQuery()
        ElseIf acc_val(4) = "host" And acc_val(6) = "any" Then
            sourceadd = acc_val(5)
            destadd = "0.0.0.0"
            Dim destadd1 As String = "0.0.0.0"
            Dim destaddwc1 As String = "255.255.255.255"
            ' As in the any host branch, token 7 is stored as the operator unchecked and token 8
            ' is the port. This happens only when at least nine tokens exist.
            If UBound(acc_val) > 7 Then
                srcoptr = acc_val(7)
                prot_type = acc_val(8)
                cmdval = New OleDbCommand("select Prot_num from Protocols where Prot_name = ?", con)
                cmdval.Parameters.AddWithValue("?", UCase(prot_type))
                reader = cmdval.ExecuteReader()
                If reader.HasRows = True Then
                    reader.Read()
                    prot_val = reader.Item(0)
                Else
                    reader.Close()
                    prot_val = acc_val(8)
                End If
                reader.Close()
            End If
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?,?," & prot_val & "," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", destadd)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destaddwc1)
            cmdval.Parameters.AddWithValue("?", srcoptr)
            cmdval.ExecuteNonQuery()
        ElseIf acc_val(6) = "host" Then
            sourceadd = acc_val(4)
            destadd = acc_val(5)
            Dim destadd1 As String = acc_val(7)
            Dim destadd2 As String = "0.0.0.0"
            cmdval = New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device)values(" & acl_num & "," & acl_permit & "," & acl_deny & ",?,?,?,?,?," & ndxval_dev & ")", con)
            cmdval.Parameters.AddWithValue("?", acl_source)
            cmdval.Parameters.AddWithValue("?", sourceadd)
            cmdval.Parameters.AddWithValue("?", destadd)
            cmdval.Parameters.AddWithValue("?", destadd1)
            cmdval.Parameters.AddWithValue("?", destadd2)
            cmdval.ExecuteNonQuery()
        End If
    End Sub
#End Region
#Region "frame relay configurtion"
    ''' <summary>
    ''' A subinterface number is needed first. routvalues(0) is converted to Integer on entry, so a
    ''' non-numeric DLCI throws even when the subinterface check fails.
    ''' </summary>
    Private Sub frame_dlci_insert()
        Dim dlciNo As Integer = routvalues(0)
        ' An empty subint_num means no subinterface is selected. The message is left in response
        ' for the caller, and nothing is queried.
        If subint_num = "" Then
            response = "Please create the subinterface fiirst"
        Else
            ' Joins the device table to the interface table on dev_no = ref and filters by device
            ' and interface name. Column 1 of the result is the interface's int_index.
            Dim cmd = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            Dim reader As OleDbDataReader
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                Dim device_interfacendxval As Integer = reader.Item(1)
            End If
            reader.Close()
        End If
    End Sub

    ''' <summary>
    ''' In subinterface mode the map row of the current subinterface is rewritten in place. In
    ''' interface mode, matching main-interface rows (subinterface fields "NA") are deleted. Any
    ''' other prompt leaves the table unchanged.
    ''' </summary>
    Public Sub frame_map_remove(frame_query As String)
        ' Finds the current interface's int_index, column 1 of the join, which is used as ref to
        ' locate this interface's map rows.
        Dim cmdval As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        cmdval.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdval.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim reader As OleDbDataReader = cmdval.ExecuteReader()
        Dim device_interfacendxval As Integer
        ' If the device and interface pair is not found, the index stays 0 and the statements
        ' below match rows with ref 0.
        If reader.HasRows = True Then
            reader.Read()
            device_interfacendxval = reader.Item(1)
        End If
        reader.Close()
        Dim frame_query_val() As String = Split(frame_query, " ")
        Dim maxval As Integer
        Dim dlciNo As Integer
        ' maxval is the highest token index, so 5, 6 and 7 mean six, seven and eight tokens, and
        ' any other count changes nothing. Fewer than six tokens throws when token 5 is read.
        maxval = UBound(frame_query_val)
        ' The DLCI is token 5 converted to Integer; a non-numeric token throws before any change
        ' is made.
        dlciNo = frame_query_val(5)
        ' prompt is compared exactly, so only these two prompt strings lead to a change.
        If prompt = "(config-subif)#" Then
            If maxval = 5 Then
                ' Every row with this interface ref and the current subint_num is updated.
                ' broadcast is set to 0 and frame_type to NA, since no option tokens follow the
                ' DLCI.
                cmdval = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlciNo & "',broadcast = 0 ,frame_type = 'NA' where ref = " & device_interfacendxval & " and subint_num = ? ", con)
                cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                cmdval.Parameters.AddWithValue("?", If(subint_num, ""))
                cmdval.ExecuteNonQuery()
            ElseIf maxval = 6 Then
                ' Broadcast and frame type come from scmds, while protocol and destination come
                ' from frame_query; both arrays are read at the same positions.
                If scmds(6) = "broadcast" Then
                    ' A lone broadcast option sets broadcast 1 and keeps frame_type NA.
                    cmdval = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlciNo & "',broadcast = 1 ,frame_type = 'NA' where ref = " & device_interfacendxval & " and subint_num = ? ", con)
                    cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                    cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                    cmdval.Parameters.AddWithValue("?", If(subint_num, ""))
                    cmdval.ExecuteNonQuery()
                Else
                    ' Any other single option word is taken as the frame type and stored with
                    ' broadcast 0.
                    cmdval = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlciNo & "',broadcast = 0 ,frame_type = ? where ref = " & device_interfacendxval & " and subint_num = ? ", con)
                    cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                    cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                    cmdval.Parameters.AddWithValue("?", If(scmds(6), ""))
                    cmdval.Parameters.AddWithValue("?", If(subint_num, ""))
                    cmdval.ExecuteNonQuery()
                End If
            ElseIf maxval = 7 Then
                ' With two options, token 6 is assumed to be broadcast without checking. broadcast
                ' is therefore set to 1, and token 7 is the frame type.
                cmdval = New OleDbCommand("UPDATE " & frmaptble & " SET protocol_name = ?, dest_ipadd = ?,dlci_num = '" & dlciNo & "',broadcast = 1 ,frame_type = ? where ref = " & device_interfacendxval & " and subint_num = ? ", con)
                cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                cmdval.Parameters.AddWithValue("?", If(scmds(7), ""))
                cmdval.Parameters.AddWithValue("?", If(subint_num, ""))
                cmdval.ExecuteNonQuery()
            End If
        ElseIf prompt = "(config-if)#" Then
            ' Protocol and destination sit at tokens 3 and 4, as in the subinterface branch.
            ' Every column must match exactly, so a map typed with a different broadcast or frame
            ' type removes nothing.
            If maxval = 5 Then
                cmdval = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & dlciNo & " and broadcast = 0 and frame_type = 'NA' and ref = " & device_interfacendxval, con)
                cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                cmdval.ExecuteNonQuery()
            ElseIf maxval = 6 Then
                If scmds(6) = "broadcast" Then
                    cmdval = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & dlciNo & " and broadcast = 1 and frame_type = 'NA' and ref = " & device_interfacendxval, con)
                    cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                    cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                    cmdval.ExecuteNonQuery()
                Else
                    ' A non-broadcast option word is matched against frame_type, and broadcast
                    ' must be 0.
                    cmdval = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & dlciNo & " and broadcast = 0 and frame_type = ? and ref = " & device_interfacendxval, con)
                    cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                    cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                    cmdval.Parameters.AddWithValue("?", If(scmds(6), ""))
                    cmdval.ExecuteNonQuery()
                End If
            ElseIf maxval = 7 Then
                ' As in the subinterface branch, the first option is not checked. A row is deleted
                ' only if it has broadcast 1 and the frame type from token 7.
                cmdval = New OleDbCommand("delete * from " & frmaptble & " where subint_num = -1 and subint_ip = 'NA' and subint_mask = 'NA' and protocol_name = ? and dest_ipadd = ? and dlci_num = " & dlciNo & " and broadcast = 1 and frame_type = ? and ref = " & device_interfacendxval, con)
                cmdval.Parameters.AddWithValue("?", frame_query_val(3))
                cmdval.Parameters.AddWithValue("?", frame_query_val(4))
                cmdval.Parameters.AddWithValue("?", If(scmds(7), ""))
                cmdval.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the current subinterface. It resolves the device number and the parent interface
    ''' index, deletes the subinterface's frame maps and clears subint_num. It then deletes the
    ''' subinterface's rows from the three address tables and finally resets the next-hop fields on
    ''' the peer interface that the row pointed to. The steps depend on deviceused, interface_type
    ''' and subint_num as set by earlier commands. The order matters because the name and next-hop
    ''' details are captured before the values and rows they come from are cleared or deleted.
    ''' </summary>
    Public Sub frame_subint_remove()
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim dev_ndxval As Integer
        Dim device_interfacendxval As Integer
        Dim next_hopdevice As String = ""
        Dim next_hopinterface As String = ""
        Dim subintname As String
        ' If deviceused has no row, dev_ndxval stays 0 and the address-table statements below use
        ' ref 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            ' The device number is taken as the first column of SELECT *, so this relies on that
            ' table's column order.
            dev_ndxval = reader.Item(0)
        End If
        reader.Close()
        ' The interface index is needed only for the frame map delete, whose ref refers to the
        ' interface, not the device.
        cmd = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            device_interfacendxval = reader.Item(1)
        End If
        reader.Close()
        ' Example: interface_type "Serial0/0" with subint_num "1" gives "Serial0/0.1", the name
        ' used in the three address tables.
        subintname = interface_type & "." & subint_num
        ' Frame maps are removed by subinterface number under the parent interface index, not by
        ' the dotted name.
        cmd = New OleDbCommand("DELETE * from " & frmaptble & " where subint_num = ? and ref = " & device_interfacendxval, con)
        cmd.Parameters.AddWithValue("?", If(subint_num, ""))
        cmd.ExecuteNonQuery()
        ' subintname is built above from the old value, so it must be computed before this reset.
        ' From here on subint_num holds the string "-1".
        subint_num = -1
        ' Address-table rows are keyed by the device number and the dotted subinterface name,
        ' unlike the map rows.
        cmd = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & dev_ndxval, con)
        cmd.Parameters.AddWithValue("?", subintname)
        reader = cmd.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            ' The next-hop device and interface are read by column position (5 and 6) and must be
            ' captured before the row is deleted below, because the peer cleanup depends on them.
            next_hopdevice = reader.Item(5)
            next_hopinterface = reader.Item(6)
        End If
        reader.Close()
        cmd = New OleDbCommand("DELETE * from " & riptbl & " where int_name = ? and ref = " & dev_ndxval, con)
        cmd.Parameters.AddWithValue("?", subintname)
        cmd.ExecuteNonQuery()
        ' The same subinterface name is removed from all three address tables, so none of them
        ' keeps a row for it.
        cmd = New OleDbCommand("DELETE * from " & osiptbl & " where int_name = ? and ref = " & dev_ndxval, con)
        cmd.Parameters.AddWithValue("?", subintname)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from " & eiiptbl & " where int_name = ? and ref = " & dev_ndxval, con)
        cmd.Parameters.AddWithValue("?", subintname)
        cmd.ExecuteNonQuery()
        ' Only a real peer is cleaned up. An empty name means no row was found, and "UA" is the
        ' placeholder this module writes for an unset next hop. The peer's interface rows in all
        ' three address tables get their next-hop fields reset to "UA", so they no longer point at
        ' the removed subinterface.
        If next_hopdevice <> "" And next_hopdevice <> "UA" Then
            Dim nxt_hopdev_ndxval As Integer
            ' The peer device is resolved by name to its device number, again taken from the first
            ' column of SELECT *.
            cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", next_hopdevice)
            reader = cmd.ExecuteReader()
            ' Read returns False when no row exists, so a missing peer device skips the updates.
            Dim nxt_hopdev_found As Boolean = reader.Read()
            If nxt_hopdev_found Then
                nxt_hopdev_ndxval = reader.Item(0)
            End If
            ' The peer interface name must also be real, neither empty nor UA, or the peer rows
            ' are left as they are.
            If nxt_hopdev_found And next_hopinterface <> "" And next_hopinterface <> "UA" Then
                cmd = New OleDbCommand("UPDATE " & riptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & nxt_hopdev_ndxval, con)
                cmd.Parameters.AddWithValue("?", next_hopinterface)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & nxt_hopdev_ndxval, con)
                cmd.Parameters.AddWithValue("?", next_hopinterface)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hop_devname = 'UA',next_hop_intname = 'UA', next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & nxt_hopdev_ndxval, con)
                cmd.Parameters.AddWithValue("?", next_hopinterface)
                cmd.ExecuteNonQuery()
            End If
            ' The peer reader is closed only after the updates, on both the found and not-found
            ' paths.
            reader.Close()
        End If
    End Sub
#End Region
#Region "Read routing table values"


    ''' <summary>
    ''' routvalues must hold the address at index 0 and the mask at index 1.
    ''' </summary>
    Private Sub condfor_ipaddresscommand()
        ' Both values are taken as strings from the shared routvalues array, with no format check
        ' in this method.
        Dim ipaddress As String = routvalues(0)
        Dim subnetMask As String = routvalues(1)
        ' A repeated address leaves the database untouched and only sets response for the caller
        ' to show.
        If check_subint_iprepeat(ipaddress) = False Then
            ' Only an address not reported as repeated reaches frame_ip_insert, which receives the
            ' address and the mask in that order.
            frame_ip_insert(ipaddress, subnetMask)
        Else
            response = "This address is already assigned.Please choose another Address"
        End If

    End Sub
#End Region

End Module
