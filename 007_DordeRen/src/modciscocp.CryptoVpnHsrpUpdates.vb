' Records parsed router configuration lines for VPN crypto maps, IPsec transform sets, ISAKMP
' policies and HSRP standby groups into OleDb database tables. Each update procedure first looks
' up the current device's reference number by name. It then splits query_rec on spaces and picks
' an insert or an update from the token count and token text, using small existence checks that
' each open a reader, test HasRows and close it. All parameterised SQL goes through
' create_paramcommand on the shared connection con. Sub-lines rely on state left by an earlier
' parent line: the map name in str_crypto_mapname and the policy number in int_cryptopolicyno, so
' the parent line must be processed first.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb.OleDbConnection
Imports AxAcroPDFLib
Imports System.IO.File
Imports System.Runtime.InteropServices
Imports System.Math
Imports DordeRen.cmd_dictionary
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Partial Module modciscocp

    ''' <summary>
    ''' Handles crypto map lines: a five-token map line creates or rewrites the device's map row,
    ''' and later three-token lines fill in peer, transform set, ACL or interface binding for the
    ''' remembered map name. Failed validations set response and change no row.
    ''' </summary>
    Private Sub update_crptomaptable()
        Dim intrefno As Integer
        ' If the device name has no row, intrefno keeps its default of 0 and all later SQL in this
        ' procedure uses dev_ref 0.
        Dim cmd1 As OleDb.OleDbCommand = create_paramcommand("SELECT * from " & rdevtble & " where dev_name = ? ", deviceused)
        Dim rdr1 As OleDb.OleDbDataReader
        rdr1 = cmd1.ExecuteReader()
        If rdr1.HasRows = True Then
            rdr1.Read()
            ' The first column of the device table is taken as the reference number used as
            ' dev_ref everywhere below.
            intrefno = rdr1.Item(0)
        End If
        rdr1.Close()


        Dim split_comma() As String
        split_comma = Split(query_rec, " ")
        If UBound(split_comma) > 0 Then


            ' Five tokens, e.g. "crypto map VPNMAP 10 ipsec-isakmp", give map name VPNMAP and
            ' sequence 10. CInt throws if the fourth token is not numeric.
            If UBound(split_comma) = 4 Then
                ' Kept outside this procedure so the following sub-lines, which do not repeat the
                ' map name, can target this map's row.
                str_crypto_mapname = split_comma(2)

                ' The check is per device, not per name. A device therefore keeps one row, and a
                ' second map line with a different name overwrites the first row's name and
                ' sequence.
                If check_crypto_mapexists(intrefno) = False Then
                    Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_vpncryptomap_info(dev_ref,map_name,seq_num) values(" & intrefno & ",?,?)", split_comma(2), CInt(split_comma(3)))
                    cmd31.ExecuteNonQuery()
                Else
                    If check_crypto_mapexists(intrefno) = True Then
                        Dim cmd46 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpncryptomap_info set map_name=?,seq_num =? where dev_ref=" & intrefno, split_comma(2), CInt(split_comma(3)))
                        cmd46.ExecuteNonQuery()
                    End If
                End If
            ElseIf UBound(split_comma) = 2 Then

                If scmds(1) = "peer" Then

                    ' Rows are matched on the map name remembered from the last five-token map
                    ' line, so a peer line before any map line updates only a row whose name
                    ' equals whatever str_crypto_mapname held.
                    Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpncryptomap_info set peer_add=? where dev_ref=" & intrefno & " and map_name=?", split_comma(2), str_crypto_mapname)
                    cmd31.ExecuteNonQuery()
                ElseIf scmds(1) = "transform-set" Then
                    ' The transform set must already exist for this device in
                    ' tbl_vpntranformset_info, so its own line has to be processed before it is
                    ' referenced here.
                    If check_transformset_name(intrefno, split_comma(2)) = True Then
                        Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpncryptomap_info set transformset_name =? where dev_ref=" & intrefno & " and map_name=?", split_comma(2), str_crypto_mapname)
                        cmd31.ExecuteNonQuery()
                    Else
                        response = "This Transform set name is not configured"
                    End If
                ElseIf scmds(0) = "match" And scmds(1) = "address" Then
                    ' Accepts either a named ACL or a numbered extended ACL; see
                    ' check_acl_configured for the lookup order.
                    If check_acl_configured(split_comma(2), intrefno) = True Then
                        Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpncryptomap_info set Acl_Name =? where dev_ref=" & intrefno & " and map_name=?", split_comma(2), str_crypto_mapname)
                        cmd31.ExecuteNonQuery()
                    Else
                        response = "This ACL number/Name is not defined , please use the configured ACL number/Name"
                    End If

                ElseIf scmds(0) = "crypto" And scmds(1) = "map" Then
                    Dim deviceinterface_ip As String
                    ' Looks up the address of the interface currently held in interface_type. It
                    ' returns an empty string when that interface has no address row.
                    deviceinterface_ip = fetch_deviceinterfaceip(intrefno)
                    ' The name being applied is checked, and the row updated is the one for it.
                    If check_crypto_mapname_exists(intrefno, split_comma(2)) = False Then
                        response = "Mapname doesn't exist ,configure the map name first"
                    Else
                        If check_crypto_mapname_exists(intrefno, split_comma(2)) = True Then
                            ' Parameters follow placeholder order: interface name, interface IP,
                            ' the applied map name stored in int_map_name, then the same name
                            ' again as the row filter.
                            Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpncryptomap_info set int_name =?,int_ipadd=?,int_map_name=? where dev_ref=" & intrefno & " and map_name=?", interface_type, deviceinterface_ip, split_comma(2), split_comma(2))

                            cmd31.ExecuteNonQuery()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the device has any crypto map row, whatever its name.
    ''' </summary>
    Private Function check_crypto_mapexists(ByVal intdevnum As Integer) As Boolean
        Dim cmd65 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        Dim rdr64 As OleDb.OleDbDataReader
        rdr64 = cmd65.ExecuteReader()
        If rdr64.HasRows = True Then
            check_crypto_mapexists = True
        Else
            check_crypto_mapexists = False
        End If
        rdr64.Close()

    End Function
    ''' <summary>
    ''' Same test as check_crypto_mapexists but narrowed to one map name, so it distinguishes
    ''' between several names on one device.
    ''' </summary>
    Private Function check_crypto_mapname_exists(ByVal devnum As Integer, ByVal strmapname As String) As Boolean
        Dim cmd65 As OleDb.OleDbCommand = create_paramcommand("select * from tbl_vpncryptomap_info where dev_ref=" & devnum & " and map_name=?", strmapname)
        Dim rdr64 As OleDb.OleDbDataReader
        rdr64 = cmd65.ExecuteReader()
        If rdr64.HasRows = True Then
            check_crypto_mapname_exists = True
        Else
            check_crypto_mapname_exists = False
        End If
        rdr64.Close()
    End Function
    ''' <summary>
    ''' Returns the fourth column (index 3) of the first interface row for this device and
    ''' interface_type, or "" when none. dev_id is untyped and is concatenated into the SQL as text.
    ''' </summary>
    Private Function fetch_deviceinterfaceip(ByVal dev_id) As String
        Dim strip As String
        Dim rdripr As OleDb.OleDbDataReader
        strip = ""
        Dim cmdirecrdi As OleDb.OleDbCommand = create_paramcommand("select * from " & riptbl & " where ref=" & dev_id & " and int_name=?", interface_type)
        rdripr = cmdirecrdi.ExecuteReader()
        If rdripr.HasRows = True Then
            rdripr.Read()
            strip = rdripr.Item(3)

        End If


        rdripr.Close()
        fetch_deviceinterfaceip = strip
    End Function

    ''' <summary>
    ''' Looks for the name in the named-ACL table first. Only if that fails does it try a numbered
    ''' ACL in the extended-ACL table.
    ''' </summary>
    Private Function check_acl_configured(ByVal straclname As String, ByVal devnum As Integer) As Boolean
        Dim bl As Boolean
        Dim rdr2 As OleDb.OleDbDataReader
        Dim cmd2 As OleDb.OleDbCommand = create_paramcommand("select * from Namd_Aclist where ref_dev=" & devnum & " and acl_name=?", straclname)
        rdr2 = cmd2.ExecuteReader()
        If rdr2.HasRows = True Then
            bl = True
        Else
            bl = False
        End If
        rdr2.Close()
        If bl = False Then ' Check traditional acl configured with the number

            ' Guards the CInt below so that a non-numeric name not found in the named table
            ' returns False instead of throwing.
            If condtocheck_numeric(straclname) = True Then
                Dim acl_num As Integer
                acl_num = CInt(straclname)
                Dim rdr3 As OleDb.OleDbDataReader
                ' Found only when an extended ACL with this exact number exists for the same
                ' device. For example, "100" matches acl_num 100.
                Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from Ext_Aclist where ref_device=" & devnum & " and acl_num=" & acl_num, con)
                rdr3 = cmd3.ExecuteReader()
                If rdr3.HasRows = True Then
                    bl = True
                Else
                    bl = False
                End If
                rdr3.Close()
            Else
                bl = False
            End If

        End If
        check_acl_configured = bl
    End Function

    ''' <summary>
    ''' True when the device already has a transform set with this exact name.
    ''' </summary>
    Private Function check_transformset_name(ByVal intdevnum As Integer, ByVal strtrname As String) As Boolean
        Dim cmd40 As OleDb.OleDbCommand = create_paramcommand("select * from tbl_vpntranformset_info where transformset_name=? and dev_ref=" & intdevnum, strtrname)
        Dim rdr40 As OleDb.OleDbDataReader

        rdr40 = cmd40.ExecuteReader()
        If rdr40.HasRows = True Then
            check_transformset_name = True
        Else
            check_transformset_name = False
        End If
        rdr40.Close()


    End Function
    ''' <summary>
    ''' Handles transform-set lines. "crypto ipsec transform-set TSET esp-aes esp-sha-hmac" stores
    ''' name TSET, encryption esp-aes and authentication esp-sha-hmac. With only five tokens,
    ''' authentication is stored as "".
    ''' </summary>
    Private Sub update_vpn_transforminfo()
        Dim intrefno As Integer
        Dim cmd1 As OleDb.OleDbCommand = create_paramcommand("SELECT * from " & rdevtble & " where dev_name = ? ", deviceused)
        Dim rdr1 As OleDb.OleDbDataReader
        rdr1 = cmd1.ExecuteReader()
        If rdr1.HasRows = True Then
            rdr1.Read()
            intrefno = rdr1.Item(0)
        End If
        rdr1.Close()


        Dim split_comma() As String
        split_comma = Split(query_rec, " ")
        ' At least five tokens are needed, because tokens 3 and 4 are always read.
        If UBound(split_comma) > 3 Then

            ' One row per device: a second transform-set line replaces the first set's name and
            ' methods rather than adding a row.
            If crypto_transformset_dataexists(intrefno) = False Then
                Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_vpntranformset_info(dev_ref,transformset_name,encry_method,authentication_method) values(" & intrefno & ",?,?,?)", split_comma(3), split_comma(4), If(UBound(split_comma) > 4, split_comma(5), ""))
                cmd31.ExecuteNonQuery()
            Else
                Dim cmd31 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpntranformset_info set transformset_name=?, encry_method=?, authentication_method=? where dev_ref=" & intrefno, split_comma(3), split_comma(4), If(UBound(split_comma) > 4, split_comma(5), ""))
                cmd31.ExecuteNonQuery()

            End If
        End If
    End Sub
    ''' <summary>
    ''' True when the device has any transform-set row.
    ''' </summary>
    Private Function crypto_transformset_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim cmd62 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & intdevnum, con)
        Dim rdr62 As OleDb.OleDbDataReader

        rdr62 = cmd62.ExecuteReader()
        If rdr62.HasRows = True Then
            crypto_transformset_dataexists = True
        Else
            crypto_transformset_dataexists = False
        End If
        rdr62.Close()

    End Function
    ''' <summary>
    ''' Handles ISAKMP lines. Lines of four or more tokens are top-level crypto isakmp commands.
    ''' Shorter lines are policy sub-lines that update the row of the policy number remembered from
    ''' the last policy line.
    ''' </summary>
    Private Sub update_vpn_table()
        Dim intrefno As Integer
        Dim cmd1 As OleDb.OleDbCommand = create_paramcommand("SELECT * from " & rdevtble & " where dev_name = ? ", deviceused)
        Dim rdr1 As OleDb.OleDbDataReader
        rdr1 = cmd1.ExecuteReader()
        If rdr1.HasRows = True Then
            rdr1.Read()
            intrefno = rdr1.Item(0)
        End If
        rdr1.Close()


        Dim split_comma() As String
        split_comma = Split(query_rec, " ")
        If UBound(split_comma) > 0 Then
            If UBound(split_comma) >= 3 Then

                If split_comma(0) = "crypto" And split_comma(1) = "isakmp" And split_comma(2) = "policy" Then
                    ' "crypto isakmp policy 10" stores 10 for the following sub-lines. The text is
                    ' converted on assignment to int_cryptopolicyno and later concatenated
                    ' straight into SQL.
                    int_cryptopolicyno = split_comma(3)
                    ' Only a new policy number is inserted. Repeating a policy line leaves its
                    ' existing row as it is.
                    If check_cryptopolicy_exists(intrefno, int_cryptopolicyno) = False Then
                        Dim cmd66 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" & intrefno & "," & int_cryptopolicyno & ")", con)
                        cmd66.ExecuteNonQuery()
                    End If
                ElseIf split_comma(0) = "crypto" And split_comma(1) = "isakmp" And split_comma(2) = "key" Then
                    ' Existence is checked per device, not per policy, so the update below
                    ' rewrites the key and peer on every tbl_vpninfo row of the device.
                    If check_crypto_dataexists(intrefno) = False Then
                        Dim cmd66 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_vpninfo(dev_ref,crypto_presharekey,crypto_peeraddress) values(" & intrefno & ",?,?)", split_comma(3), split_comma(5))
                        cmd66.ExecuteNonQuery()
                    Else
                        Dim cmd66 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpninfo set crypto_presharekey=?, crypto_peeraddress=? where dev_ref=" & intrefno, split_comma(3), split_comma(5))
                        cmd66.ExecuteNonQuery()

                    End If

                End If
            Else
                ' Two-token sub-lines such as "encryption aes" or "group 2". The second token is
                ' the value. An unknown first token falls through with no change.
                If split_comma(0) = "authentication" Then

                    Dim cmd46 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpninfo set crypto_authentication=? where dev_ref=" & intrefno & " and crypto_policyno=" & int_cryptopolicyno, split_comma(1))
                    cmd46.ExecuteNonQuery()

                ElseIf split_comma(0) = "encryption" Then

                    Dim cmd46 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpninfo set crypto_encryption=? where dev_ref=" & intrefno & " and crypto_policyno=" & int_cryptopolicyno, split_comma(1))
                    cmd46.ExecuteNonQuery()
                ElseIf split_comma(0) = "hash" Then

                    Dim cmd46 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpninfo set crypto_hash=? where dev_ref=" & intrefno & " and crypto_policyno=" & int_cryptopolicyno, split_comma(1))
                    cmd46.ExecuteNonQuery()
                ElseIf split_comma(0) = "group" Then

                    Dim cmd46 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpninfo set crypto_group =? where dev_ref=" & intrefno & " and crypto_policyno=" & int_cryptopolicyno, split_comma(1))
                    cmd46.ExecuteNonQuery()
                ElseIf split_comma(0) = "lifetime" Then

                    ' Lifetime is the only numeric sub-value. For example, "lifetime 86400" stores
                    ' 86400, and a non-numeric token makes CInt throw.
                    Dim cmd46 As OleDb.OleDbCommand = create_paramcommand("update tbl_vpninfo set crypto_lifetime = ? where dev_ref=" & intrefno & " and crypto_policyno=" & int_cryptopolicyno, CInt(split_comma(1)))
                    cmd46.ExecuteNonQuery()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' True when the device has any ISAKMP row, whatever its policy number.
    ''' </summary>
    Private Function check_crypto_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim cmd65 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        Dim rdr64 As OleDb.OleDbDataReader
        rdr64 = cmd65.ExecuteReader()
        If rdr64.HasRows = True Then
            check_crypto_dataexists = True
        Else
            check_crypto_dataexists = False
        End If
        rdr64.Close()

    End Function
    ''' <summary>
    ''' Checks for one policy number on one device. The number is concatenated, not bound as a
    ''' parameter.
    ''' </summary>
    Private Function check_cryptopolicy_exists(ByVal devnum As Integer, ByVal intpolicyno As Integer) As Boolean
        Dim cmd67 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from tbl_vpninfo where crypto_policyno=" & intpolicyno & " and dev_ref=" & devnum, con)
        Dim rdr66 As OleDb.OleDbDataReader
        rdr66 = cmd67.ExecuteReader()
        If rdr66.HasRows = True Then
            check_cryptopolicy_exists = True
        Else
            check_cryptopolicy_exists = False
        End If
        rdr66.Close()
    End Function
    Private Sub procto_update_hsrptable()
        Dim intrefno As Integer = 0
        Dim rdr1 As OleDb.OleDbDataReader
        Dim cmd1 As OleDb.OleDbCommand
        Dim split_commamain() As String
        Dim bval As Boolean = True
        Dim strhsrpmacaddr As String
        strhsrpmacaddr = "00A0.c914."
        ' The address is built from a fixed prefix plus CreateMacAddr on every call, though only
        ' the ip branch stores it.
        strhsrpmacaddr = strhsrpmacaddr & CreateMacAddr()

        cmd1 = create_paramcommand("SELECT * from " & rdevtble & " where dev_name = ? ", deviceused)
        rdr1 = cmd1.ExecuteReader()
        If rdr1.HasRows = True Then
            rdr1.Read()
            intrefno = rdr1.Item(0)
        End If
        rdr1.Close()

        split_commamain = Split(query_rec, " ")
        If UBound(split_commamain) > 1 Then

            ' Each branch decides in three steps: with no row for this interface it inserts; with
            ' rows for the interface but not this group it inserts; with this group present it
            ' updates just that group's row.
            If split_commamain(2) = "ip" And UBound(split_commamain) = 3 Then ' hsrp ip add
                If check_hsrpinfo_existsfordevice(intrefno, interface_type) = False Then
                    Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_ip,standby_grpno,interface_name,virtual_macaddr) values(" & intrefno & ",?,?,?,?)", split_commamain(3), CInt(split_commamain(1)), interface_type, strhsrpmacaddr)
                    cmd32.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = False Then

                        Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_ip,standby_grpno,interface_name,virtual_macaddr) values(" & intrefno & ",?,?,?,?)", split_commamain(3), CInt(split_commamain(1)), interface_type, strhsrpmacaddr)
                        cmd32.ExecuteNonQuery()

                    Else
                        If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = True Then
                            ' Parameters follow placeholder order: IP, MAC, interface, group.
                            ' Every repeated ip line stores the MAC built at the start of this
                            ' call.
                            Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("update tbl_hsrpinfo set standby_ip=?, virtual_macaddr=? where ref_dev=" & intrefno & " and interface_name=? and standby_grpno=?", split_commamain(3), strhsrpmacaddr, interface_type, CInt(split_commamain(1)))
                            cmd32.ExecuteNonQuery()

                        End If
                    End If
                End If
            ElseIf split_commamain(2) = "preempt" Then  ' Check preempt

                ' Preempt takes no value and accepts any line of three or more tokens, e.g.
                ' "standby 1 preempt".
                If check_hsrpinfo_existsfordevice(intrefno, interface_type) = False Then
                    ' bval is True throughout this procedure and is concatenated as its text, so
                    ' the preempt column is set to True in both the insert and the update.
                    Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_peempt,interface_name) values(" & intrefno & ",?," & bval & ",?)", CInt(split_commamain(1)), interface_type)
                    cmd32.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = False Then
                        Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_peempt,interface_name) values(" & intrefno & ",?," & bval & ",?)", CInt(split_commamain(1)), interface_type)
                        cmd32.ExecuteNonQuery()
                    Else
                        If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = True Then
                            Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("update tbl_hsrpinfo set standby_peempt=" & bval & " where ref_dev=" & intrefno & " and interface_name=? and standby_grpno=?", interface_type, CInt(split_commamain(1)))
                            cmd32.ExecuteNonQuery()
                        End If
                    End If
                End If

            ElseIf split_commamain(2) = "priority" And UBound(split_commamain) = 3 Then ' Check Priority
                ' "standby 1 priority 110" stores priority 110 for group 1. Both numbers go
                ' through CInt.
                If check_hsrpinfo_existsfordevice(intrefno, interface_type) = False Then
                    Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_priority,interface_name) values(" & intrefno & ",?,?,?)", CInt(split_commamain(1)), CInt(split_commamain(3)), interface_type)
                    cmd32.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = False Then
                        Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_priority,interface_name) values(" & intrefno & ",?,?,?)", CInt(split_commamain(1)), CInt(split_commamain(3)), interface_type)
                        cmd32.ExecuteNonQuery()
                    Else
                        If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = True Then
                            Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("update tbl_hsrpinfo set standby_priority=? where ref_dev=" & intrefno & " and interface_name=? and standby_grpno=?", CInt(split_commamain(3)), interface_type, CInt(split_commamain(1)))
                            cmd32.ExecuteNonQuery()
                        End If
                    End If
                End If

            ElseIf split_commamain(2) = "delay" And UBound(split_commamain) = 3 Then ' Check Delay
                If check_hsrpinfo_existsfordevice(intrefno, interface_type) = False Then
                    ' The column list puts delay before the group, so the parameters are given
                    ' delay first to match the positional placeholders.
                    Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_delay,standby_grpno,interface_name) values(" & intrefno & ",?,?,?)", CInt(split_commamain(3)), CInt(split_commamain(1)), interface_type)
                    cmd32.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = False Then
                        Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("insert into tbl_hsrpinfo(ref_dev,standby_delay,standby_grpno,interface_name) values(" & intrefno & ",?,?,?)", CInt(split_commamain(3)), CInt(split_commamain(1)), interface_type)
                        cmd32.ExecuteNonQuery()
                    Else
                        If check_hsrp_groupexists(intrefno, CInt(split_commamain(1)), interface_type) = True Then
                            Dim cmd32 As OleDb.OleDbCommand = create_paramcommand("update tbl_hsrpinfo set standby_delay=? where ref_dev=" & intrefno & " and interface_name=? and standby_grpno=?", CInt(split_commamain(3)), interface_type, CInt(split_commamain(1)))
                            cmd32.ExecuteNonQuery()
                        End If
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the device already has any standby row for this interface, whatever the group.
    ''' </summary>
    Private Function check_hsrpinfo_existsfordevice(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim cmd5 As OleDb.OleDbCommand = create_paramcommand("select * from tbl_hsrpinfo where interface_name=? and ref_dev=" & intdev_num, strintname)
        Dim rdr4 As OleDb.OleDbDataReader
        rdr4 = cmd5.ExecuteReader()
        If rdr4.HasRows = True Then
            check_hsrpinfo_existsfordevice = True
        Else
            check_hsrpinfo_existsfordevice = False
        End If
        rdr4.Close()
    End Function

    ''' <summary>
    ''' True only for the exact device, interface and group combination. The group number is
    ''' concatenated and the interface is bound.
    ''' </summary>
    Private Function check_hsrp_groupexists(ByVal intdev_num As Integer, ByVal intgrpno As Integer, ByVal strintname As String) As Boolean
        Dim cmd5 As OleDb.OleDbCommand = create_paramcommand("select * from tbl_hsrpinfo where interface_name=? and ref_dev=" & intdev_num & " and standby_grpno=" & intgrpno, strintname)
        Dim rdr4 As OleDb.OleDbDataReader
        rdr4 = cmd5.ExecuteReader()
        If rdr4.HasRows = True Then
            check_hsrp_groupexists = True
        Else
            check_hsrp_groupexists = False
        End If
        rdr4.Close()
    End Function


    ''' <summary>
    ''' Runs the same query as check_hsrpinfo_existsfordevice and returns the same result.
    ''' </summary>
    Private Function check_hsrpinfo_existsfordevice1(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim cmd5 As OleDb.OleDbCommand = create_paramcommand("select * from tbl_hsrpinfo  where interface_name=? and ref_dev=" & intdev_num, strintname)
        Dim rdr4 As OleDb.OleDbDataReader
        rdr4 = cmd5.ExecuteReader()
        If rdr4.HasRows = True Then
            check_hsrpinfo_existsfordevice1 = True
        Else
            check_hsrpinfo_existsfordevice1 = False
        End If
        rdr4.Close()
    End Function

    ''' <summary>
    ''' Builds a command on con and adds one parameter per extra argument, in argument order. OleDb
    ''' binds "?" placeholders by position, not by name, so callers must pass values in the order
    ''' the placeholders appear.
    ''' </summary>
    Private Function create_paramcommand(ByVal strsql As String, ByVal ParamArray paramvalues() As Object) As OleDb.OleDbCommand
        Dim cmdparam As OleDb.OleDbCommand = New OleDb.OleDbCommand(strsql, con)
        For Each paramvalue As Object In paramvalues
            Dim objvalue As Object = paramvalue
            If objvalue Is Nothing Then
                ' A Nothing argument is bound as an empty string, so AddWithValue always receives
                ' a value.
                objvalue = ""
            End If
            cmdparam.Parameters.AddWithValue("?", objvalue)
        Next
        create_paramcommand = cmdparam
    End Function

End Module
