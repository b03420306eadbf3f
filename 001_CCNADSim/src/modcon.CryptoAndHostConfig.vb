' Turns configuration commands for password limits, static host entries, crypto maps, ISAKMP
' policies, transform sets and HSRP interface addresses into rows of an OleDb database on the
' shared connection con. Each Sub resolves the current device (deviceused) to its number, splits
' the command text in query_rec on single spaces, and picks a branch by token count and keywords.
' It then inserts or updates rows keyed by that number, usually after a small existence-check
' Function has decided which of the two to do. Some commands rely on state left by earlier ones:
' str_crypto_mapname is set by a crypto map header and int_cryptopolicyno by an isakmp policy
' header, and both must be set before their sub-commands arrive. Rejections are reported by
' setting the shared response string.
Imports System.Data.OleDb
Partial Module modcon

    ''' <summary>
    ''' Upserts per-device password settings in tbl_passwd_limit. A line starting "service" turns
    ''' secpass_encryption on, and one starting "security" stores the fourth token as
    ''' secpass_minlength. The "no" forms reset these values but only touch a row that already
    ''' exists. Only the first token is tested for the positive forms, so any "service" line of two
    ''' or more tokens enables encryption.
    ''' </summary>
    Private Sub update_user_passwd_limit()

        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader

        Dim strcmds() As String
        Dim intdevnum As Integer
        ' The device number is resolved once and concatenated into every statement below as the
        ' ref key.
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        strcmds = Split(query_rec, " ")
        ' A one-word line gives UBound 0 and changes nothing.
        If UBound(strcmds) > 0 Then
            If strcmds(0) = "service" Then

                cmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                reader = cmd.ExecuteReader()
                If reader.HasRows() Then
                    cmd = New OleDbCommand("update tbl_passwd_limit set secpass_encryption = true where ref=" & intdevnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    ' Concatenating the Boolean True puts the literal text True into the SQL
                    ' values list.
                    cmd = New OleDbCommand("insert into tbl_passwd_limit(secpass_encryption,ref) values(" & True & "," & intdevnum & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                reader.Close()

            ElseIf strcmds(0) = "security" Then

                cmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                reader = cmd.ExecuteReader()
                If reader.HasRows() Then
                    ' For "security passwords min-length 8", strcmds(3) is "8"; the line must have
                    ' at least four tokens for that index to exist.
                    cmd = New OleDbCommand("update tbl_passwd_limit set secpass_minlength=? where ref=" & intdevnum, con)
                    cmd.Parameters.AddWithValue("?", strcmds(3))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into tbl_passwd_limit(secpass_minlength,ref) values(?," & intdevnum & ")", con)
                    cmd.Parameters.AddWithValue("?", strcmds(3))
                    cmd.ExecuteNonQuery()
                End If
                reader.Close()

            ElseIf strcmds(0) = "no" And strcmds(1) = "service" Then

                ' The negated forms insert nothing when the device has no row, since there is no
                ' stored setting to turn off.
                cmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                reader = cmd.ExecuteReader()
                If reader.HasRows() Then
                    cmd = New OleDbCommand("update tbl_passwd_limit set secpass_encryption = false where ref=" & intdevnum, con)
                    cmd.ExecuteNonQuery()
                End If
                reader.Close()

            ElseIf strcmds(0) = "no" And strcmds(1) = "security" Then

                cmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                reader = cmd.ExecuteReader()
                If reader.HasRows() Then
                    ' Clearing writes -1 instead of deleting the row, so secpass_encryption on the
                    ' same row is kept.
                    cmd = New OleDbCommand("update tbl_passwd_limit set secpass_minlength = -1 where ref=" & intdevnum, con)
                    cmd.ExecuteNonQuery()
                End If
                reader.Close()
            End If
        End If
    End Sub

    Private Sub update_router_hosttable()
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim strcmds() As String
        Dim intdevnum As Integer
        Dim strtmpdevname As String = ""
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        strcmds = Split(query_rec, " ")
        If UBound(strcmds) > 0 Then
            cmd = New OleDbCommand("select * from " & riptbl & " where next_hopip=?", con)
            cmd.Parameters.AddWithValue("?", strcmds(3))
            reader = cmd.ExecuteReader()
            If reader.HasRows() Then
                reader.Read()
                ' Column 5 of the first matching riptbl row is taken as the name of the device
                ' owning the address.
                strtmpdevname = reader(5)
            Else
                response = "Host device is not configured with this ip address"
                reader.Close()
                Exit Sub
            End If
            Dim intremoteid As Integer
            intremoteid = functoret_devnumfrom_routdevtable(strtmpdevname)
            ' Fails both when the hostnames differ and when no hostname is stored for that device.
            If Not check_hostname_matches(strcmds(2), strtmpdevname) Then
                response = "Host name doesnot match, please check"
                reader.Close()
                Exit Sub
            Else
                If Not check_hostnameandipaddress_existsinhosttable(intdevnum, strcmds(2), strcmds(3)) Then
                    cmd = New OleDbCommand("insert into host_table(host_name,IPAddress,Dev_ref) values(?,?," & intdevnum & ")", con)
                    cmd.Parameters.AddWithValue("?", strcmds(2))
                    cmd.Parameters.AddWithValue("?", strcmds(3))
                    cmd.ExecuteNonQuery()
                Else
                    ' When the exact pair already exists, it is deleted and inserted again, so the
                    ' table ends with one row for that device, name and address.
                    cmd = New OleDbCommand("delete * from host_table where Dev_ref=" & intdevnum & " and host_name=? and IPAddress=?", con)
                    cmd.Parameters.AddWithValue("?", strcmds(2))
                    cmd.Parameters.AddWithValue("?", strcmds(3))
                    cmd.ExecuteNonQuery()
                    cmd = New OleDbCommand("insert into host_table(host_name,IPAddress,Dev_ref) values(?,?," & intdevnum & ")", con)
                    cmd.Parameters.AddWithValue("?", strcmds(2))
                    cmd.Parameters.AddWithValue("?", strcmds(3))
                    cmd.ExecuteNonQuery()
                End If
            End If
            reader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reports whether host_table already holds this device, name and address triple; Nothing
    ''' strings are sent as empty parameters.
    ''' </summary>
    Private Function check_hostnameandipaddress_existsinhosttable(ByVal intdevid As Integer, ByVal strtmphostname As String, ByVal strtmpipaddress As String) As Boolean
        Dim intretvalue As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        cmd = New OleDbCommand("select * from host_table where Dev_ref=" & intdevid & " and host_name=? and IPAddress=?", con)
        cmd.Parameters.AddWithValue("?", If(strtmphostname, ""))
        cmd.Parameters.AddWithValue("?", If(strtmpipaddress, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            intretvalue = True
        Else
            intretvalue = False
        End If
        reader.Close()
        Return intretvalue
    End Function

    ''' <summary>
    ''' Reads the hostname record of rvblestble, where each device has its own column, and compares
    ''' case-insensitively.
    ''' </summary>
    Private Function check_hostname_matches(ByVal strhostname As String, ByVal strtmpdevname As String) As Boolean

        Dim t As DataTable = New DataTable
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        da.Fill(t)
        ' Only the first row is inspected, because of the Exit For after the column loop, and the
        ' first column named like strtmpdevname decides the result. With no rows or no such
        ' column, the function falls through and returns the Boolean default, False.
        For Each dr As DataRow In t.Rows 'for each record (Row)...
            For Each dc As DataColumn In t.Columns
                If StrComp(dc.ColumnName, strtmpdevname, CompareMethod.Text) = 0 Then
                    If StrComp(dr.Item(dc), strhostname, CompareMethod.Text) = 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                End If
            Next
            Exit For
        Next

    End Function

    ''' <summary>
    ''' Records crypto map settings in tbl_vpncryptomap_info. A five-token header sets the map name
    ''' and sequence number and remembers the name in str_crypto_mapname. Three-token sub-commands
    ''' then update the row that carries the remembered name.
    ''' </summary>
    Private Sub update_crptomaptable()
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intdevnum As Integer
        Dim strcmds() As String
        ' The first column of the matching rdevtble row is the device number; if no row matches,
        ' intdevnum stays 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            intdevnum = reader(0)
        End If
        reader.Close()

        strcmds = Split(query_rec, " ")
        If UBound(strcmds) > 0 Then
            ' For "crypto map MAP1 10 ipsec-isakmp", UBound is 4, so the map name is "MAP1" and
            ' the sequence is "10".
            If UBound(strcmds) = 4 Then
                str_crypto_mapname = strcmds(2)
                ' The existence test ignores the map name, so a device with any map row gets that
                ' row overwritten with the new name and sequence instead of a second row.
                If Not check_crypto_mapexists(intdevnum) Then
                    cmd = New OleDbCommand("insert into tbl_vpncryptomap_info(dev_ref,map_name,seq_num) values(" & intdevnum & ",?,?)", con)
                    cmd.Parameters.AddWithValue("?", strcmds(2))
                    cmd.Parameters.AddWithValue("?", strcmds(3))
                    cmd.ExecuteNonQuery()
                Else
                    If check_crypto_mapexists(intdevnum) Then
                        cmd = New OleDbCommand("update tbl_vpncryptomap_info set map_name=?,seq_num =? where dev_ref=" & intdevnum, con)
                        cmd.Parameters.AddWithValue("?", strcmds(2))
                        cmd.Parameters.AddWithValue("?", strcmds(3))
                        cmd.ExecuteNonQuery()
                    End If
                End If
            ElseIf UBound(strcmds) = 2 Then
                ' The sub-command keyword is read from scmds, while the value written comes from
                ' strcmds(2).
                If scmds(1) = "peer" Then
                    ' The peer is written without validation, and only on the row whose map_name
                    ' equals the remembered header name.
                    cmd = New OleDbCommand("update tbl_vpncryptomap_info set peer_add=? where dev_ref=" & intdevnum & " and map_name=?", con)
                    cmd.Parameters.AddWithValue("?", strcmds(2))
                    cmd.Parameters.AddWithValue("?", If(str_crypto_mapname, ""))
                    cmd.ExecuteNonQuery()
                    Exit Sub
                ElseIf scmds(1) = "transform-set" Then
                    ' The transform set must already be stored for this device in
                    ' tbl_vpntranformset_info.
                    If check_transformset_name(intdevnum, strcmds(2)) Then
                        cmd = New OleDbCommand("update tbl_vpncryptomap_info set transformset_name =? where dev_ref=" & intdevnum & " and map_name=?", con)
                        cmd.Parameters.AddWithValue("?", strcmds(2))
                        cmd.Parameters.AddWithValue("?", If(str_crypto_mapname, ""))
                        cmd.ExecuteNonQuery()
                    Else
                        response = "This Transform set name is not configured"
                        Exit Sub
                    End If
                ElseIf scmds(0) = "match" And scmds(1) = "address" Then
                    ' Accepts a named ACL first and falls back to a numbered one.
                    If check_acl_configured(strcmds(2), intdevnum) Then
                        cmd = New OleDbCommand("update tbl_vpncryptomap_info set Acl_Name =? where dev_ref=" & intdevnum & " and map_name=?", con)
                        cmd.Parameters.AddWithValue("?", strcmds(2))
                        cmd.Parameters.AddWithValue("?", If(str_crypto_mapname, ""))
                        cmd.ExecuteNonQuery()
                    Else
                        response = "This ACL number/Name is not defined , please use the configured ACL number/Name"
                        Exit Sub
                    End If
                ElseIf scmds(0) = "crypto" And scmds(1) = "map" Then
                    Dim strinterfaceip As String
                    ' The interface address is looked up before the map name check, so it is ready
                    ' for the update.
                    strinterfaceip = fetch_deviceinterfaceip(intdevnum)
                    ' Applying a map on an interface requires that the map name was already
                    ' defined for this device.
                    If Not check_crypto_mapname_exists(intdevnum, strcmds(2)) Then
                        response = "Mapname doesn't exist ,configure the map name first"
                        Exit Sub
                    Else
                        If check_crypto_mapname_exists(intdevnum, strcmds(2)) Then
                            ' The WHERE clause and int_map_name both take the name just typed.
                            cmd = New OleDbCommand("update tbl_vpncryptomap_info set int_name =?,int_ipadd=?,int_map_name=? where dev_ref=" & intdevnum & " and map_name=?", con)
                            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                            cmd.Parameters.AddWithValue("?", If(strinterfaceip, ""))
                            cmd.Parameters.AddWithValue("?", strcmds(2))
                            cmd.Parameters.AddWithValue("?", strcmds(2))
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                    ' Reached only when the map exists; it echoes the command under the interface
                    ' prompt in the console text.
                    strconsoleres1 = strconsoleres1 + vbCrLf + deviceused & prompt & interface_type & "#" & "crypto map " & strcmds(2)
                Else
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when this device has a row with exactly this map name.
    ''' </summary>
    Private Function check_crypto_mapname_exists(ByVal devnum As Integer, ByVal strmapname As String) As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intretval As Boolean
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & devnum & " and map_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strmapname, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            intretval = True
        Else
            intretval = False
        End If
        reader.Close()
        Return intretval
    End Function

    ''' <summary>
    ''' Looks for a named ACL in Namd_Aclist first. If none is found and condtocheck_numeric accepts
    ''' the text, the function looks for a numbered entry in Ext_Aclist. For example, "101" with no
    ''' named ACL of that name leads to a lookup of acl_num 101.
    ''' </summary>
    Private Function check_acl_configured(ByVal straclname As String, ByVal devnum As Integer) As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intaclnumber As Integer
        Dim retval As Boolean
        cmd = New OleDbCommand("select * from Namd_Aclist where ref_dev=" & devnum & " and acl_name=?", con)
        cmd.Parameters.AddWithValue("?", If(straclname, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            retval = True
        Else
            retval = False
        End If
        reader.Close()
        If Not retval Then
            If condtocheck_numeric(straclname) Then
                ' Implicit String-to-Integer conversion, reached only after the numeric check
                ' passed.
                intaclnumber = straclname
                cmd = New OleDbCommand("select * from Ext_Aclist where ref_device=" & devnum & " and acl_num=" & intaclnumber, con)
                reader = cmd.ExecuteReader()
                If reader.HasRows() Then
                    retval = True
                Else
                    retval = False
                End If
                reader.Close()
            Else
                retval = False
            End If
        End If
        Return retval
    End Function

    ''' <summary>
    ''' True when the device has any crypto map row, whatever its name; the header uses this to
    ''' choose between insert and update.
    ''' </summary>
    Private Function check_crypto_mapexists(ByVal intdevnum As Integer) As Boolean

        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intretval As Boolean
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            intretval = True
        Else
            intretval = False
        End If
        reader.Close()
        Return intretval

    End Function

    ''' <summary>
    ''' The reader is closed on both paths before the result is returned.
    ''' </summary>
    Private Function check_transformset_name(ByVal intdevnum As Integer, ByVal strtrname As String) As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader

        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where transformset_name=? and dev_ref=" & intdevnum, con)
        cmd.Parameters.AddWithValue("?", If(strtrname, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Close()
            Return True
        Else
            reader.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores ISAKMP settings in tbl_vpninfo. Lines of four or more tokens are headers. Shorter
    ''' lines are policy sub-commands applied to the row of the current int_cryptopolicyno, so a
    ''' policy header must come first.
    ''' </summary>
    Private Sub update_vpn_table()
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intdevnum As Integer
        Dim strcmds() As String
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            intdevnum = reader(0)
        End If
        reader.Close()

        strcmds = Split(query_rec, " ")
        If UBound(strcmds) > 0 Then
            If UBound(strcmds) >= 3 Then
                If strcmds(0) = "crypto" And strcmds(1) = "isakmp" And strcmds(2) = "policy" Then
                    ' For "crypto isakmp policy 10", int_cryptopolicyno becomes 10 and stays set
                    ' for the following sub-commands. A repeated header only re-selects the policy
                    ' without inserting a duplicate.
                    int_cryptopolicyno = strcmds(3)
                    If Not check_cryptopolicy_exists(intdevnum, int_cryptopolicyno) Then
                        cmd = New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" & intdevnum & "," & int_cryptopolicyno & ")", con)
                        cmd.ExecuteNonQuery()
                    End If
                ElseIf strcmds(0) = "crypto" And strcmds(1) = "isakmp" And strcmds(2) = "key" Then
                    If Not check_crypto_dataexists(intdevnum) Then
                        cmd = New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_presharekey,crypto_peeraddress) " &
                                              "values(" & intdevnum & ",?,?)", con)
                        cmd.Parameters.AddWithValue("?", strcmds(3))
                        cmd.Parameters.AddWithValue("?", strcmds(5))
                        cmd.ExecuteNonQuery()
                    Else
                        cmd = New OleDbCommand("update tbl_vpninfo set crypto_presharekey=?, " &
                                              "crypto_peeraddress=? where dev_ref=" & intdevnum, con)
                        cmd.Parameters.AddWithValue("?", strcmds(3))
                        cmd.Parameters.AddWithValue("?", strcmds(5))
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Else
                ' Two- or three-token lines such as "hash md5" write their second token into the
                ' matching column of the row for this device and int_cryptopolicyno.
                If strcmds(0) = "authentication" Then
                    cmd = New OleDbCommand("update tbl_vpninfo set crypto_authentication=? where dev_ref=" & intdevnum & " and crypto_policyno=" & int_cryptopolicyno, con)
                    cmd.Parameters.AddWithValue("?", strcmds(1))
                    cmd.ExecuteNonQuery()
                ElseIf strcmds(0) = "encryption" Then
                    cmd = New OleDbCommand("update tbl_vpninfo set crypto_encryption=? where dev_ref=" & intdevnum & " and crypto_policyno=" & int_cryptopolicyno, con)
                    cmd.Parameters.AddWithValue("?", strcmds(1))
                    cmd.ExecuteNonQuery()
                ElseIf strcmds(0) = "hash" Then
                    cmd = New OleDbCommand("update tbl_vpninfo set crypto_hash=? where dev_ref=" & intdevnum & " and crypto_policyno=" & int_cryptopolicyno, con)
                    cmd.Parameters.AddWithValue("?", strcmds(1))
                    cmd.ExecuteNonQuery()
                ElseIf strcmds(0) = "group" Then
                    cmd = New OleDbCommand("update tbl_vpninfo set crypto_group =? where dev_ref=" & intdevnum & " and crypto_policyno=" & int_cryptopolicyno, con)
                    cmd.Parameters.AddWithValue("?", strcmds(1))
                    cmd.ExecuteNonQuery()
                ElseIf strcmds(0) = "lifetime" Then
                    cmd = New OleDbCommand("update tbl_vpninfo set crypto_lifetime = ? where dev_ref=" & intdevnum & " and crypto_policyno=" & int_cryptopolicyno, con)
                    cmd.Parameters.AddWithValue("?", strcmds(1))
                    cmd.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the device has any tbl_vpninfo row, regardless of policy number.
    ''' </summary>
    Private Function check_crypto_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intretval As Boolean
        cmd = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            intretval = True
        Else
            intretval = False
        End If
        reader.Close()
        Return intretval
    End Function

    ''' <summary>
    ''' True when a row for this device and policy number exists; both numbers are concatenated into
    ''' the SQL.
    ''' </summary>
    Private Function check_cryptopolicy_exists(ByVal devnum As Integer, ByVal intpolicyno As Integer) As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intretval As Boolean
        cmd = New OleDbCommand("select * from tbl_vpninfo where crypto_policyno=" & intpolicyno & " and dev_ref=" & devnum, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            intretval = True
        Else
            intretval = False
        End If
        reader.Close()
        Return intretval
    End Function

    ''' <summary>
    ''' For "crypto ipsec transform-set TS1 esp-aes esp-sha-hmac", UBound is 5, giving the name
    ''' "TS1", the encryption "esp-aes" and the authentication "esp-sha-hmac". With only five
    ''' tokens, the authentication is stored as an empty string.
    ''' </summary>
    Private Sub update_vpn_transforminfo()
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intdevnum As Integer
        Dim strcmds() As String
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            intdevnum = reader(0)
        End If
        reader.Close()
        strcmds = Split(query_rec, " ")
        ' Lines with fewer than five tokens are ignored.
        If UBound(strcmds) > 3 Then
            If Not crypto_transformset_dataexists(intdevnum) Then

                cmd = New OleDbCommand("insert into tbl_vpntranformset_info(dev_ref,transformset_name,encry_method,authentication_method) " &
                                      "values(" & intdevnum & ",?,?,?)", con)
                cmd.Parameters.AddWithValue("?", strcmds(3))
                cmd.Parameters.AddWithValue("?", strcmds(4))
                cmd.Parameters.AddWithValue("?", If(UBound(strcmds) > 4, strcmds(5), ""))

                cmd.ExecuteNonQuery()
            Else
                ' Every row of the device is overwritten, name included, so
                ' check_transformset_name no longer finds a previously entered name.
                cmd = New OleDbCommand("update tbl_vpntranformset_info set transformset_name=?, " &
                                   "encry_method=?, " &
                                  "authentication_method=? " &
                                  "where dev_ref=" & intdevnum, con)
                cmd.Parameters.AddWithValue("?", strcmds(3))
                cmd.Parameters.AddWithValue("?", strcmds(4))
                cmd.Parameters.AddWithValue("?", If(UBound(strcmds) > 4, strcmds(5), ""))

                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether update_vpn_transforminfo inserts or overwrites.
    ''' </summary>
    Private Function crypto_transformset_dataexists(ByVal intdevnum As Integer) As Boolean

        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intretval As Boolean
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & intdevnum, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows() Then
            intretval = True
        Else
            intretval = False
        End If
        reader.Close()
        Return intretval
    End Function

    ''' <summary>
    ''' Resolves the device number, then reads the address stored in riptbl for interface_type on
    ''' that device.
    ''' </summary>
    Private Sub proctosave_devip_tohsrptable()
        'This procedure saves device ip address to hsrptable
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intdevnum As Integer = 0
        Dim strdevip As String = ""
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            intdevnum = reader(0)
        End If
        reader.Close()

        ' Only the first ip value for this interface and device is used.
        cmd = New OleDbCommand("select ip from " & riptbl & " where int_name=? and ref=" & intdevnum, con)
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            strdevip = reader(0)
        End If
        reader.Close()
        ' Nothing is written when no address was found or the stored value is "UA".
        If strdevip <> "" And strdevip <> "UA" Then
            ' Upserts keyed by device and interface name, so repeating the command refreshes the
            ' stored address instead of adding rows.
            If Not check_hsrpinfo_existsfordevice1(intdevnum, interface_type) Then
                cmd = New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,ref_devip,interface_name) values(" & intdevnum & ",?,?)", con)
                cmd.Parameters.AddWithValue("?", If(strdevip, ""))
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            Else
                cmd = New OleDbCommand("update tbl_hsrpinfo set ref_devip=? where ref_dev=" & intdevnum & " and interface_name=?", con)
                cmd.Parameters.AddWithValue("?", If(strdevip, ""))
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            End If
            Exit Sub
        End If
    End Sub

End Module
