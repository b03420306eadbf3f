' Records typed access-list commands in database tables for the device being configured. The
' dispatchers split the shared query_rec text and pick a handler by token. condfor_ipaccgroup
' sends a numeric third token to apply_acc_grp and any other token to Namedaclist_populate.
' condfor_acclistcommand sends list numbers 1–99 to access_list_populate and 100–199 to
' extacclist_populate. Each of those four handlers first turns deviceused into a device number
' through rdevtble and keys its rows by that number, with interface_type as the current interface.
' Echoed lines go to strconsoleres1, refusals go to response, and all SQL runs on the shared
' connection con.
Imports Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module modcon




    ''' <summary>
    ''' Reads the command from query_rec, not from its argument, and only passes comp_cmd_typed on.
    ''' Val of the third token picks the path. 'ip access-group 10 in' gives 10 and goes to
    ''' apply_acc_grp. 'ip access-group SALES in' or 'ip access-list extended SALES' gives 0 and
    ''' goes to Namedaclist_populate. The text needs at least three tokens.
    ''' </summary>
    Private Sub condfor_ipaccgroup(ByVal comp_cmd_typed As String)
        Dim cmd_array() As String
        cmd_array = Split(query_rec)

        If Val(cmd_array(2)) = 0 Then
            Namedaclist_populate(query_rec)
        Else
            apply_acc_grp(query_rec, comp_cmd_typed)
        End If
    End Sub

    ''' <summary>
    ''' Named lists take two steps in this order. 'ip access-list standard|extended NAME' inserts a
    ''' Namd_Aclist row for NAME on this device. A later 'ip access-group NAME in|out' updates that
    ''' row with the direction, the current interface and its address. If the row was never created,
    ''' the update matches nothing.
    ''' </summary>
    Private Sub Namedaclist_populate(ByVal acc_query As String)

        Dim objcmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        objcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim acc_list() As String
        Dim aclname As String
        Dim refval As Integer
        ' If the device name has no row, refval stays 0 and the rows written here carry ref_dev 0.
        Dim dr As OleDbDataReader = objcmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            refval = dr(0)
        End If
        dr.Close()
        acc_list = Split(acc_query)

        ' The extended and standard branches insert the same columns, so the list type itself is
        ' not stored.
        If acc_list(0) = "ip" And acc_list(1) = "access-list" And acc_list(2) = "extended" Then
            aclname = acc_list(3)
            Dim inscmd As New OleDbCommand("insert into Namd_Aclist(acl_name,ref_dev)values(?," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", aclname)
            inscmd.ExecuteNonQuery()
        ElseIf acc_list(0) = "ip" And acc_list(1) = "access-list" And acc_list(2) = "standard" Then
            aclname = acc_list(3)
            Dim inscmd As New OleDbCommand("insert into Namd_Aclist(acl_name,ref_dev)values(?," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", aclname)
            inscmd.ExecuteNonQuery()
        ElseIf acc_list(0) = "ip" And acc_list(1) = "access-group" Then
            aclname = acc_list(2)
            ' The address is fetched before the direction is checked. It is an empty string when
            ' the interface has no address row. A fourth token other than in or out changes no
            ' row, but the command is still echoed below.
            Dim dev_ipadd As String = fetch_deviceinterfaceip(refval)
            If acc_list(3) = "in" Then
                ' Only the row of this device that holds the named list gets the binding,
                ' interface name and address.
                Dim updcmd As New OleDbCommand("update Namd_Aclist set in_acl_name =?,intname = ?,int_ipadd=? where acl_name = ? and ref_dev = " & refval, con)
                ' OleDb binds ? placeholders by position, so the order of these four calls must
                ' follow the SQL. aclname is added twice: once for the set column and once for the
                ' where clause.
                updcmd.Parameters.AddWithValue("?", aclname)
                updcmd.Parameters.AddWithValue("?", If(interface_type, ""))
                updcmd.Parameters.AddWithValue("?", dev_ipadd)
                updcmd.Parameters.AddWithValue("?", aclname)
                updcmd.ExecuteNonQuery()
            ElseIf acc_list(3) = "out" Then
                ' intname and int_ipadd are overwritten on every binding. If the same list is
                ' bound on two interfaces, the row keeps only the last interface.
                Dim updcmd As New OleDbCommand("update Namd_Aclist set out_acl_name =?,intname = ?,int_ipadd=? where acl_name = ? and ref_dev = " & refval, con)
                updcmd.Parameters.AddWithValue("?", aclname)
                updcmd.Parameters.AddWithValue("?", If(interface_type, ""))
                updcmd.Parameters.AddWithValue("?", dev_ipadd)
                updcmd.Parameters.AddWithValue("?", aclname)
                updcmd.ExecuteNonQuery()
            End If
            ' Only the access-group form echoes here. The echo is device name, prompt, interface
            ' and '#' followed by the command, so a list definition adds nothing to
            ' strconsoleres1.
            strconsoleres1 += vbCrLf & deviceused & prompt & interface_type & "#" & acc_query
        End If

    End Sub

    ''' <summary>
    ''' Returns column index 3 of the first riptbl row whose ref is dev_id and whose int_name is the
    ''' current interface_type. It returns an empty string when no row matches. The value is taken
    ''' by column position, so it depends on the table's column order.
    ''' </summary>
    Private Function fetch_deviceinterfaceip(ByVal dev_id) As String
        Dim ip_addr As String = ""
        Dim ldrcmd As OleDbCommand = New OleDbCommand("select * from " & riptbl & " where ref=" & dev_id & " and int_name=?", con)
        ldrcmd.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim ldr As OleDbDataReader = ldrcmd.ExecuteReader
        If ldr.HasRows Then
            ldr.Read()
            ip_addr = ldr(3)
        End If
        ldr.Close()
        Return ip_addr
    End Function

    ''' <summary>
    ''' Binds a numbered list to the current interface in one direction. The number comes from the
    ''' third token of access_query and the direction from the fourth token of comp_cmd_typed, so
    ''' both strings need the same token layout. It refuses if that direction already holds a list.
    ''' Otherwise it writes the number into riptbl, osiptbl and eiiptbl.
    ''' </summary>
    Public Sub apply_acc_grp(ByVal access_query As String, ByVal comp_cmd_typed As String)
        Dim acc_list(), comp_cmparr() As String
        Dim acc_num As Integer
        Dim ref_dev As Integer
        acc_list = Split(access_query)
        comp_cmparr = Split(comp_cmd_typed)
        acc_num = acc_list(2)

        Dim objcmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        objcmd.Parameters.AddWithValue("?", If(deviceused, ""))

        Dim dr As OleDbDataReader = objcmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            ref_dev = dr(0)
        End If
        dr.Close()

        ' Only the exact token 'in' selects inbound; any other fourth token takes the out path.
        If comp_cmparr(3) = "in" Then
            Dim objcmd7 As New OleDbCommand("SELECT in_acl_num FROM " & riptbl & " where ref = " & ref_dev & " and int_name = ? ", con)
            objcmd7.Parameters.AddWithValue("?", If(interface_type, ""))
            dr = objcmd7.ExecuteReader
            ' The interface row must exist, because Read's result is not checked before dr(0) is
            ' used below.
            dr.Read()
        Else
            Dim objcmd7 As New OleDbCommand("SELECT out_acl_num FROM " & riptbl & " where ref = " & ref_dev & " and int_name = ? ", con)
            objcmd7.Parameters.AddWithValue("?", If(interface_type, ""))
            dr = objcmd7.ExecuteReader
            dr.Read()
        End If
        ' -1 marks a free direction. For example, with in_acl_num already 10, 'ip access-group 20
        ' in' sets the refusal message, writes nothing and echoes nothing.
        If dr(0) <> -1 Then
            response = "Another access list is applied on this interface" & vbCrLf & "Please remove that list"
            dr.Close()
            Exit Sub
        End If
        dr.Close()
        ' All three updates match rows by the same device number and interface name, so every
        ' table holding that interface gets the same list number.
        If comp_cmparr(3) = "in" Then
            Dim updcmd1 As New OleDbCommand("UPDATE " & riptbl & " SET in_acl_num  = '" & acc_num & "' where ref = " & ref_dev & " and int_name = ? ", con)
            updcmd1.Parameters.AddWithValue("?", If(interface_type, ""))
            updcmd1.ExecuteNonQuery()
            Dim updcmd2 As New OleDbCommand("UPDATE " & osiptbl & " SET in_acl_num  = " & acc_num & " where ref = " & ref_dev & " and int_name = ? ", con)
            updcmd2.Parameters.AddWithValue("?", If(interface_type, ""))
            updcmd2.ExecuteNonQuery()
            Dim updcmd3 As New OleDbCommand("UPDATE " & eiiptbl & " SET in_acl_num  = " & acc_num & " where ref = " & ref_dev & " and int_name = ? ", con)
            updcmd3.Parameters.AddWithValue("?", If(interface_type, ""))
            updcmd3.ExecuteNonQuery()
        Else
            Dim updcmd1 As New OleDbCommand("UPDATE " & riptbl & " SET out_acl_num  = " & acc_num & " where ref = " & ref_dev & " and int_name = ? ", con)
            updcmd1.Parameters.AddWithValue("?", If(interface_type, ""))
            updcmd1.ExecuteNonQuery()
            Dim updcmd2 As New OleDbCommand("UPDATE " & osiptbl & " SET out_acl_num  = " & acc_num & " where ref = " & ref_dev & " and int_name = ? ", con)
            updcmd2.Parameters.AddWithValue("?", If(interface_type, ""))
            updcmd2.ExecuteNonQuery()
            Dim updcmd3 As New OleDbCommand("UPDATE " & eiiptbl & " SET out_acl_num  = " & acc_num & " where ref = " & ref_dev & " and int_name = ? ", con)
            updcmd3.Parameters.AddWithValue("?", If(interface_type, ""))
            updcmd3.ExecuteNonQuery()
        End If
        ' The echo is added only after a successful binding; the refusal path leaves by Exit Sub
        ' first.
        strconsoleres1 += vbCrLf & deviceused & prompt & interface_type & "#" & access_query
    End Sub

    ''' <summary>
    ''' Routes 'access-list N ...' from query_rec by N. For example, 'access-list 10 permit any'
    ''' goes to the standard handler and 'access-list 150 permit ip any any' to the extended one. A
    ''' number outside 1–199 does nothing and sets no message, and a non-numeric N fails when it is
    ''' converted to num.
    ''' </summary>
    Private Sub condfor_acclistcommand(comp_cmd_typed As String)

        Dim cmdarry() As String
        Dim num As Integer
        cmdarry = Split(query_rec)
        num = cmdarry(1)
        If Val(num) >= 1 And Val(num) <= 99 Then
            access_list_populate(query_rec, comp_cmd_typed)
        ElseIf Val(num) >= 100 And Val(num) <= 199 Then
            extacclist_populate(query_rec)
        End If

    End Sub
    ''' <summary>
    ''' Stores one standard-list entry as an access_list row holding list number, address, wildcard
    ''' mask, deny flag and device. Address and mask come from access_query, but the 'any' check
    ''' reads the fourth token of comp_cmd_typed. The shared wild_mask is reset on each call and
    ''' ends up holding this command's mask.
    ''' </summary>
    Private Sub access_list_populate(ByVal access_query As String, ByVal comp_cmd_typed As String)
        Dim source_array(), comp_cmparr(), source_wk_mask As String
        Dim dr As OleDbDataReader
        Dim acc_deny As Boolean

        source_array = Split(access_query)
        wild_mask = "0.0.0.0"
        comp_cmparr = Split(comp_cmd_typed)

        Dim objcmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        objcmd.Parameters.AddWithValue("?", If(deviceused, ""))

        Dim refval As Integer
        dr = objcmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            refval = dr(0)
        End If
        dr.Close()

        If UBound(source_array) = 4 And source_array(3) <> "host" Then
            wild_mask = source_array(4)
        ElseIf UBound(source_array) = 4 And source_array(3) = "host" Then
            wild_mask = "0.0.0.0"
            source_array(3) = source_array(4)
        End If

        ' Only 'deny' sets the flag; permit or any other word stores False.
        If source_array(2) = "deny" Then
            acc_deny = True
        End If

        If comp_cmparr(3) = "any" Then
            wild_mask = "255.255.255.255"
            source_wk_mask = "0.0.0.0"

            ' acc_deny and refval are concatenated into the SQL, so the Boolean appears as the
            ' text True or False.
            Dim objcmdd As New OleDbCommand("INSERT INTO access_list (accesslist_num,ip,wildcard_mask,deny,ref_devce) VALUES (" & source_array(1) & ",?,?," & acc_deny & "," & refval & ")", con)
            objcmdd.Parameters.AddWithValue("?", source_wk_mask)
            objcmdd.Parameters.AddWithValue("?", wild_mask)
            objcmdd.ExecuteNonQuery()
        Else
            Dim objcmdd As New OleDbCommand("INSERT INTO access_list (accesslist_num,ip,wildcard_mask,deny,ref_devce) VALUES (" & source_array(1) & ",?,?," & acc_deny & "," & refval & ")", con)
            objcmdd.Parameters.AddWithValue("?", source_array(3))
            objcmdd.Parameters.AddWithValue("?", wild_mask)
            objcmdd.ExecuteNonQuery()
        End If


    End Sub


    ''' <summary>
    ''' Parses 'access-list N permit|deny PROTO &lt;source&gt; &lt;destination&gt; [OP PORT]' into
    ''' one Ext_Aclist row. Token 4 and the tokens after it select one branch of the chain below.
    ''' The first branch that matches wins, so branch order matters. A command matching no branch,
    ''' such as 'any' followed by a destination address and mask, inserts nothing and reports
    ''' nothing.
    ''' </summary>
    Public Sub extacclist_populate(ByVal acc_query As String)

        Dim source_array() As String
        Dim first_addr As String
        Dim dr As OleDbDataReader
        Dim pro_string As String = ""
        Dim acc_deny, acc_pmt As Boolean
        Dim space_posn As Integer
        Dim acc_num As Integer
        Dim prot_type, src_addr, src_wk, dst_addr, dst_wk As String
        ' These defaults are stored when no operator or port is given: UA for the operator and 0
        ' for the port number.
        Dim prt_opr As String = "UA"
        Dim pro_typ As Integer = 0


        Dim objcmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        objcmd.Parameters.AddWithValue("?", If(deviceused, ""))

        Dim refval As Integer
        dr = objcmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            refval = dr(0)
        End If
        dr.Close()


        source_array = Split(acc_query)
        first_addr = source_array(4)
        ' space_posn is the position of the first dot in token 4, so a value above 0 means the
        ' source looks like a dotted address rather than 'any' or 'host'.
        space_posn = InStr(first_addr, ".")
        acc_num = source_array(1)

        If source_array(2) = "deny" Then
            acc_deny = True
        ElseIf source_array(2) = "permit" Then
            acc_pmt = True
        End If

        prot_type = source_array(3)

        If source_array(4) = "any" And source_array(5) = "any" Then
            src_addr = "0.0.0.0"
            src_wk = "255.255.255.255"
            dst_addr = "0.0.0.0"
            dst_wk = "255.255.255.255"
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device) values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.ExecuteNonQuery()
        ElseIf space_posn > 0 And source_array(5) = "any" Then
            src_addr = first_addr
            src_wk = "0.0.0.0"
            dst_addr = "0.0.0.0"
            dst_wk = "255.255.255.255"
            If UBound(source_array) > 5 Then
                If (Trim(source_array(6)) <> "") Then
                    If (source_array(6) = "eq") Or (source_array(6) = "lt") Or (source_array(6) = "gt") Or (source_array(6) = "neq") Then
                        prt_opr = source_array(6)
                    End If
                End If
                If UBound(source_array) > 6 Then
                    If Trim(source_array(7)) <> "" Then
                        pro_string = source_array(7)
                    End If
                    Dim objcmd4 As New OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                    ' The port word is upper-cased before the Protocols lookup, so a name typed in
                    ' lower case still matches an upper-case Prot_name.
                    objcmd4.Parameters.AddWithValue("?", UCase(pro_string))
                    dr = objcmd4.ExecuteReader
                    If dr.HasRows Then
                        dr.Read()
                        pro_typ = dr(0)
                    Else
                        dr.Close()
                        ' When Protocols has no row for the word, the token itself must convert to
                        ' an Integer. 'eq 80' stores 80, while an unknown name raises a conversion
                        ' error.
                        pro_typ = source_array(7)
                    End If
                End If
            End If
            dr.Close()
            ' The operator goes in as a parameter for doptr, while the port number is concatenated
            ' into the SQL for dportno.
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?,?," & pro_typ & "," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.Parameters.AddWithValue("?", prt_opr)
            inscmd.ExecuteNonQuery()
        ElseIf source_array(4) <> "host" And source_array(6) = "any" Then
            src_addr = source_array(4)
            src_wk = source_array(5)
            dst_addr = "0.0.0.0"
            dst_wk = "255.255.255.255"
            If UBound(source_array) > 7 Then
                If (Trim(source_array(7)) <> "") Then
                    If (source_array(7) = "eq") Or (source_array(7) = "lt") Or (source_array(7) = "gt") Or (source_array(7) = "neq") Then
                        prt_opr = source_array(7)
                    End If
                End If
                If (Trim(source_array(8)) <> "") Then
                    pro_string = source_array(8)
                End If
                Dim objcmd4 As New OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                objcmd4.Parameters.AddWithValue("?", UCase(pro_string))
                dr = objcmd4.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    pro_typ = dr(0)
                Else
                    dr.Close()
                    pro_typ = source_array(8)
                End If

            End If
            dr.Close()

            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values (" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?,?," & pro_typ & "," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.Parameters.AddWithValue("?", prt_opr)
            inscmd.ExecuteNonQuery()
        ElseIf source_array(4) = "host" And source_array(6) <> "any" Then
            src_addr = source_array(5)
            dst_addr = source_array(6)
            src_wk = "0.0.0.0"
            dst_wk = "0.0.0.0"
            If UBound(source_array) > 6 Then
                If source_array(6) = "host" Then
                    dst_addr = source_array(7)
                ElseIf (source_array(7)) <> "log" Then
                    dst_wk = source_array(7)
                End If
            End If
            If UBound(source_array) > 7 Then
                If (Trim(source_array(8))) <> "" Then
                    If (source_array(8) = "eq") Or (source_array(8) = "lt") Or (source_array(8) = "gt") Or (source_array(8) = "neq") Then
                        prt_opr = source_array(8)
                    End If
                End If
            End If
            If UBound(source_array) > 8 Then
                If Trim(source_array(9)) <> "" Then
                    pro_string = source_array(9)

                    Dim objcmd4 As New OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                    objcmd4.Parameters.AddWithValue("?", UCase(pro_string))
                    dr = objcmd4.ExecuteReader
                    If dr.HasRows Then
                        dr.Read()
                        pro_typ = dr(0)
                    Else
                        dr.Close()
                        pro_typ = source_array(9)
                    End If
                    dr.Close()

                End If
            End If
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?,?," & pro_typ & "," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.Parameters.AddWithValue("?", prt_opr)
            inscmd.ExecuteNonQuery()
        ElseIf source_array(4) = "any" And source_array(5) = "host" Then
            src_addr = "0.0.0.0"
            src_wk = "255.255.255.255"
            dst_addr = source_array(6)
            dst_wk = "0.0.0.0"
            If UBound(source_array) > 7 Then
                prt_opr = source_array(7)
                pro_string = source_array(8)
                Dim objcmd4 As New OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                objcmd4.Parameters.AddWithValue("?", UCase(pro_string))
                dr = objcmd4.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    pro_typ = dr(0)
                Else
                    dr.Close()
                    pro_typ = source_array(8)
                End If
                dr.Close()
            End If
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device)values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?,?," & pro_typ & "," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.Parameters.AddWithValue("?", prt_opr)
            inscmd.ExecuteNonQuery()
        ElseIf UBound(source_array) >= 7 And space_posn > 0 And source_array(6) <> "host" Then
            src_wk = source_array(5)
            space_posn = InStr(src_wk, ".")
            dst_addr = source_array(6)
            space_posn = InStr(dst_addr, ".")
            dst_wk = source_array(7)
            space_posn = InStr(dst_wk, ".")
            src_addr = first_addr
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device)values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.ExecuteNonQuery()
        ElseIf source_array(4) = "host" And source_array(6) = "any" Then
            src_addr = source_array(5)
            src_wk = "0.0.0.0"
            dst_addr = "0.0.0.0"
            dst_wk = "255.255.255.255"
            If UBound(source_array) > 7 Then
                prt_opr = source_array(7)
                pro_string = source_array(8)
                Dim objcmd4 As New OleDbCommand("select Prot_num from Protocols where Prot_name =?", con)
                objcmd4.Parameters.AddWithValue("?", UCase(pro_string))
                dr = objcmd4.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    pro_typ = dr(0)
                Else
                    dr.Close()
                    pro_typ = source_array(8)
                End If
                dr.Close()

            End If
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,doptr,dportno,ref_device) values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?,?," & pro_typ & "," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.Parameters.AddWithValue("?", prt_opr)
            inscmd.ExecuteNonQuery()
        ElseIf source_array(6) = "host" Then
            src_addr = source_array(4)
            src_wk = source_array(5)
            dst_addr = source_array(7)
            dst_wk = "0.0.0.0"
            Dim inscmd As New OleDbCommand("insert into Ext_Aclist(acl_num,acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_device)values(" & acc_num & "," & acc_pmt & "," & acc_deny & ",?,?,?,?,?," & refval & ")", con)
            inscmd.Parameters.AddWithValue("?", prot_type)
            inscmd.Parameters.AddWithValue("?", src_addr)
            inscmd.Parameters.AddWithValue("?", src_wk)
            inscmd.Parameters.AddWithValue("?", dst_addr)
            inscmd.Parameters.AddWithValue("?", dst_wk)
            inscmd.ExecuteNonQuery()
        End If


    End Sub
    ''' <summary>
    ''' Takes the DLCI from routvalues(0), which must convert to an Integer. It sets a response
    ''' message and stops while subint_num is empty. Otherwise it reads the interface's int_index by
    ''' joining frdevtble and friptble on the device number, filtered by device name and interface
    ''' name.
    ''' </summary>
    Private Sub frame_dlci_insert()
        Dim dlci_num As Integer
        dlci_num = routvalues(0)

        If (subint_num = "") Then
            response = "Please create the subinterface fiirst"
            Exit Sub
        End If

        ' If no row matches, int_id keeps its default of 0.
        Dim objcmd As New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        objcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        objcmd.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim dr As OleDbDataReader = objcmd.ExecuteReader

        Dim int_id As Integer
        If dr.HasRows Then
            dr.Read()
            int_id = dr(1)
        End If
        dr.Close()
    End Sub
End Module
