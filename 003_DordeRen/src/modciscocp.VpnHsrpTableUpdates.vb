' Parses single configuration lines held in the shared query_rec and records VPN (ISAKMP policy,
' pre-shared key, transform set) and HSRP standby details in OleDb tables through the shared
' connection con. Each update routine first resolves the device number by looking up deviceused in
' the table named by rdevtble and taking column 0 of the first match; with no match the number
' stays 0. The check_ and _exists functions each open a reader, test HasRows and close it, and the
' updaters use them to choose between insert and update. Policy attribute lines rely on
' int_cryptopolicyno having been set by an earlier "crypto isakmp policy" line, and the HSRP
' routines key their rows on the shared interface_type value.
Imports DordeRen.modciscocp
Imports DordeRen.ModCrossReference
Imports DordeRen.modcustomprompt
Imports DordeRen.modEigrpRouting
Imports DordeRen.modExportUnixScript
Imports DordeRen.modHtmlReport
Imports DordeRen.modOSPFRouting
Partial Module modciscocp

    ''' <summary>
    ''' Returns True when the device has the ACL in Namd_Aclist by name, or, when
    ''' condtocheck_numeric accepts the name, in Ext_Aclist by number. For example "101" with no
    ''' named row is converted to 101 and looked up as acl_num=101; a non-numeric name with no named
    ''' row gives False.
    ''' </summary>
    Private Function check_acl_configured(ByVal straclname As String, ByVal devnum As Integer) As Boolean
        Dim strobj As OleDb.OleDbCommand

        ' The device number is concatenated into the SQL while the name is bound through the
        ' positional "?" parameter; OleDb matches parameters by order, not by name.
        strobj = New OleDb.OleDbCommand("select * from Namd_Aclist where ref_dev=" & devnum & " and acl_name=?", con)
        strobj.Parameters.AddWithValue("?", straclname)
        Dim straclptr = strobj.ExecuteReader()

        If straclptr.HasRows Then
            check_acl_configured = True
        Else
            check_acl_configured = False
        End If

        ' The second query reuses con, so this reader is closed before it runs.
        straclptr.Close()

        If check_acl_configured = False Then

            If condtocheck_numeric(straclname) = True Then
                ' Reached only after condtocheck_numeric has returned True; CType throws if the
                ' text still cannot become an Integer.
                Dim aclno = CType(straclname, Integer)
                strobj = New OleDb.OleDbCommand("select * from Ext_Aclist where ref_device=" & devnum & " and acl_num=" & aclno, con)
                straclptr = strobj.ExecuteReader()

                If straclptr.HasRows = True Then
                    check_acl_configured = True
                Else
                    check_acl_configured = False
                End If
                straclptr.Close()
            Else
                check_acl_configured = False
            End If

        End If

    End Function

    ''' <summary>
    ''' True when the device already has a transform set row with exactly this name.
    ''' </summary>
    Private Function check_transformset_name(ByVal intdevnum As Integer, ByVal strtrname As String) As Boolean

        Dim strobj = New OleDb.OleDbCommand("select * from tbl_vpntranformset_info where transformset_name=? and dev_ref=" & intdevnum, con)
        strobj.Parameters.AddWithValue("?", strtrname)
        Dim straclptr = strobj.ExecuteReader()

        If straclptr.HasRows = True Then
            check_transformset_name = True
        Else
            check_transformset_name = False
        End If
        straclptr.Close()

    End Function

    ''' <summary>
    ''' True when the device has any row in tbl_vpncryptomap_info, whatever its contents.
    ''' </summary>
    Private Function check_crypto_mapexists(ByVal intdevnum As Integer) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        Dim straclptr = strobj.ExecuteReader()

        If straclptr.HasRows Then
            check_crypto_mapexists = True
        Else
            check_crypto_mapexists = False
        End If

        straclptr.Close()
    End Function

    ''' <summary>
    ''' Handles ISAKMP lines. A line of four or more tokens is either a "crypto isakmp policy N"
    ''' header or a "crypto isakmp key" line; a line of two or three tokens is treated as an
    ''' attribute of the policy last seen in int_cryptopolicyno.
    ''' </summary>
    Private Sub update_vpn_table()
        Dim strobj As OleDb.OleDbCommand

        ' If deviceused matches no row, intdev_num keeps its default of 0 and the later inserts
        ' and updates use device 0.
        strobj = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        strobj.Parameters.AddWithValue("?", deviceused)
        Dim strdeviceptr = strobj.ExecuteReader()

        Dim intdev_num As Integer

        If strdeviceptr.HasRows = True Then
            strdeviceptr.Read()
            intdev_num = strdeviceptr(0)

        End If

        strdeviceptr.Close()

        Dim strdata() As String

        ' Splitting on a single space means leading or repeated spaces produce empty tokens and
        ' shift every position, so the token tests assume single-spaced text with no leading
        ' blanks.
        strdata = Split(query_rec, " ")
        ' A one-word line (UBound 0) is ignored.
        If UBound(strdata) > 0 Then
            If UBound(strdata) >= 3 Then
                If strdata(0) = "crypto" And strdata(1) = "isakmp" And strdata(2) = "policy" Then
                    ' For "crypto isakmp policy 10" this stores 10, which the following attribute
                    ' lines use to find their row; a non-numeric N makes CType throw.
                    int_cryptopolicyno = CType(strdata(3), Integer)

                    ' Prevents a second row for the same device and policy when the same header is
                    ' seen again.
                    If check_cryptopolicy_exists(intdev_num, int_cryptopolicyno) = False Then
                        strobj = New OleDb.OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" & intdev_num & "," & int_cryptopolicyno & ")", con)
                        strobj.ExecuteNonQuery()
                    End If
                ElseIf strdata(0) = "crypto" And strdata(1) = "isakmp" And strdata(2) = "key" Then
                    ' Expects "crypto isakmp key K address P": token 3 is the key and token 5 the
                    ' peer, so the line needs at least six tokens. check_crypto_dataexists is True
                    ' once any policy row exists, so after a policy header this updates that row
                    ' instead of inserting.
                    If check_crypto_dataexists(intdev_num) = False Then
                        strobj = New OleDb.OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_presharekey,crypto_peeraddress) values(" & intdev_num & ",?,?)", con)
                        strobj.Parameters.AddWithValue("?", strdata(3))
                        strobj.Parameters.AddWithValue("?", strdata(5))
                        strobj.ExecuteNonQuery()
                    Else
                        ' The WHERE clause filters only by device, so key and peer are written
                        ' onto every tbl_vpninfo row of the device, policy rows included.
                        strobj = New OleDb.OleDbCommand("update tbl_vpninfo set crypto_presharekey=?, crypto_peeraddress=? where dev_ref=" & intdev_num, con)
                        strobj.Parameters.AddWithValue("?", strdata(3))
                        strobj.Parameters.AddWithValue("?", strdata(5))
                        strobj.ExecuteNonQuery()
                    End If
                End If
            Else
                ' Attribute lines update only the row for the current device and
                ' int_cryptopolicyno. For "encryption aes" crypto_encryption becomes "aes"; in a
                ' three-token line only token 1 is stored. If no such row exists, the update
                ' changes nothing.
                If strdata(0) = "authentication" Then
                    strobj = New OleDb.OleDbCommand("update tbl_vpninfo set crypto_authentication=? where dev_ref=" & intdev_num & " and crypto_policyno=" & int_cryptopolicyno, con)
                    strobj.Parameters.AddWithValue("?", strdata(1))
                    strobj.ExecuteNonQuery()
                ElseIf strdata(0) = "encryption" Then
                    strobj = New OleDb.OleDbCommand("update tbl_vpninfo set crypto_encryption=? where dev_ref=" & intdev_num & " and crypto_policyno=" & int_cryptopolicyno, con)
                    strobj.Parameters.AddWithValue("?", strdata(1))
                    strobj.ExecuteNonQuery()
                ElseIf strdata(0) = "hash" Then
                    strobj = New OleDb.OleDbCommand("update tbl_vpninfo set crypto_hash=? where dev_ref=" & intdev_num & " and crypto_policyno=" & int_cryptopolicyno, con)
                    strobj.Parameters.AddWithValue("?", strdata(1))
                    strobj.ExecuteNonQuery()
                ElseIf strdata(0) = "group" Then
                    strobj = New OleDb.OleDbCommand("update tbl_vpninfo set crypto_group =? where dev_ref=" & intdev_num & " and crypto_policyno=" & int_cryptopolicyno, con)
                    strobj.Parameters.AddWithValue("?", strdata(1))
                    strobj.ExecuteNonQuery()
                ElseIf strdata(0) = "lifetime" Then
                    ' The lifetime goes through CInt and is concatenated as a number, so "lifetime
                    ' 86400" stores 86400 and a non-numeric value throws before the query runs.
                    strobj = New OleDb.OleDbCommand("update tbl_vpninfo set crypto_lifetime = " & CInt(strdata(1)) & " where dev_ref=" & intdev_num & " and crypto_policyno=" & int_cryptopolicyno, con)
                    strobj.ExecuteNonQuery()
                End If

            End If


        End If

    End Sub

    ''' <summary>
    ''' True when the device has any tbl_vpninfo row, regardless of policy number.
    ''' </summary>
    Private Function check_crypto_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        Dim straclptr = strobj.ExecuteReader()

        If straclptr.HasRows Then
            check_crypto_dataexists = True
        Else
            check_crypto_dataexists = False
        End If

        straclptr.Close()
    End Function

    ''' <summary>
    ''' True when a row exists for this exact device and policy number pair.
    ''' </summary>
    Private Function check_cryptopolicy_exists(ByVal devnum As Integer, ByVal intpolicyno As Integer) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_vpninfo where crypto_policyno=" & intpolicyno & " and dev_ref=" & devnum, con)
        Dim straclptr = strobj.ExecuteReader()

        If straclptr.HasRows Then
            check_cryptopolicy_exists = True
        Else
            check_cryptopolicy_exists = False
        End If

        straclptr.Close()

    End Function

    ''' <summary>
    ''' Reads a line as "crypto ipsec transform-set NAME ENC AUTH" and uses tokens 3, 4 and 5. The
    ''' first three tokens are not checked. A line without AUTH stores it empty.
    ''' </summary>
    Private Sub update_vpn_transforminfo()
        ' A device holds at most one transform set row: crypto_transformset_dataexists tests for
        ' any row of the device, so a later transform-set line overwrites the earlier one instead
        ' of adding another.
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        strobj.Parameters.AddWithValue("?", deviceused)
        Dim strdeviceptr = strobj.ExecuteReader()

        Dim intdev_num As Integer

        If strdeviceptr.HasRows = True Then
            strdeviceptr.Read()
            intdev_num = strdeviceptr(0)

        End If

        strdeviceptr.Close()


        Dim strdata() As String

        strdata = Split(query_rec, " ")
        ' Lines of four or fewer tokens are skipped, so tokens 3 and 4 always exist below.
        If UBound(strdata) > 3 Then

            If crypto_transformset_dataexists(intdev_num) = False Then
                strobj = New OleDb.OleDbCommand("insert into tbl_vpntranformset_info(dev_ref,transformset_name,encry_method,authentication_method) values(" & intdev_num & ",?,?,?)", con)
                strobj.Parameters.AddWithValue("?", strdata(3))
                strobj.Parameters.AddWithValue("?", strdata(4))
                strobj.Parameters.AddWithValue("?", If(UBound(strdata) > 4, strdata(5), ""))
                strobj.ExecuteNonQuery()
            Else
                strobj = New OleDb.OleDbCommand("update tbl_vpntranformset_info set transformset_name=?, encry_method=?, authentication_method=? where dev_ref=" & intdev_num, con)
                strobj.Parameters.AddWithValue("?", strdata(3))
                strobj.Parameters.AddWithValue("?", strdata(4))
                strobj.Parameters.AddWithValue("?", If(UBound(strdata) > 4, strdata(5), ""))
                strobj.ExecuteNonQuery()
            End If
        End If

    End Sub

    ''' <summary>
    ''' True when the device has any transform set row, whatever its name.
    ''' </summary>
    Private Function crypto_transformset_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & intdevnum, con)
        Dim straclptr = strobj.ExecuteReader()

        If straclptr.HasRows Then
            crypto_transformset_dataexists = True
        Else
            crypto_transformset_dataexists = False
        End If

        straclptr.Close()
    End Function

    ''' <summary>
    ''' Stores the device IP against the current interface_type in tbl_hsrpinfo. It inserts a row
    ''' when the device has none for that interface; otherwise it sets ref_devip on every row of
    ''' that interface, across all standby groups.
    ''' </summary>
    Private Sub proctosave_devip_tohsrptable(ByVal strdevip As String)

        Dim strobj As OleDb.OleDbCommand
        Dim strdeviceptr As OleDb.OleDbDataReader
        Dim intdev_num As Integer = 0

        strobj = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        strobj.Parameters.AddWithValue("?", deviceused)
        strdeviceptr = strobj.ExecuteReader()


        If strdeviceptr.HasRows = True Then
            strdeviceptr.Read()
            intdev_num = strdeviceptr(0)

        End If

        strdeviceptr.Close()

        ' Empty text and "UA" are skipped, so nothing is written for them.
        If strdevip <> "" And strdevip <> "UA" Then


            ' check_hsrpinfo_existsfordevice1 runs the same query as
            ' check_hsrpinfo_existsfordevice, matching device and interface but not group.
            If check_hsrpinfo_existsfordevice1(intdev_num, interface_type) = False Then
                strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,ref_devip,interface_name) values(" & intdev_num & ",?,?)", con)
                strobj.Parameters.AddWithValue("?", strdevip)
                strobj.Parameters.AddWithValue("?", interface_type)
                strobj.ExecuteNonQuery()
            Else

                ' The parameters are added in the order of the "?" marks: the IP in SET, then the
                ' interface name in WHERE.
                strobj = New OleDb.OleDbCommand("update tbl_hsrpinfo set ref_devip=? where ref_dev=" & intdev_num & " and interface_name=?", con)
                strobj.Parameters.AddWithValue("?", strdevip)
                strobj.Parameters.AddWithValue("?", interface_type)
                strobj.ExecuteNonQuery()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles "standby G keyword ..." lines and keeps one row per device, interface and group.
    ''' Each branch inserts when the device has no row for the interface, or has rows but none for
    ''' group G, and otherwise updates the group's row. Inserts fill only the columns of their
    ''' keyword, so one group's ip, preempt, priority and delay can end up in separate rows if the
    ''' ip line does not come first.
    ''' </summary>
    Private Sub procto_update_hsrptable()

        Dim intdev_num As Integer = 0
        Dim strobj As OleDb.OleDbCommand
        Dim strdeviceptr As OleDb.OleDbDataReader
        Dim strdata() As String
        Dim strgrpname As String = ""
        ' Never changed, so a preempt line only ever stores True; the Boolean is concatenated into
        ' the SQL as its text form.
        Dim boolpreempt As Boolean = True
        ' The virtual MAC is the fixed prefix followed by the result of CreateMacAddr. It is built
        ' on every call, but only the "ip" branch stores it, and each update there replaces it
        ' with a newly built value.
        Dim strmacaddr As String = "00A0.c914."
        strmacaddr += CreateMacAddr()

        strobj = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        strobj.Parameters.AddWithValue("?", deviceused)
        strdeviceptr = strobj.ExecuteReader()


        If strdeviceptr.HasRows = True Then
            strdeviceptr.Read()
            intdev_num = strdeviceptr(0)

        End If

        strdeviceptr.Close()

        strdata = Split(query_rec, " ")
        If UBound(strdata) > 1 Then
            ' The test above guarantees strdata(2), so lines reaching here have at least three
            ' tokens. The expected form is "standby G ip A", with group G in token 1 and
            ' address A in token 3.
            If strdata(2) = "ip" And UBound(strdata) = 3 Then

                If check_hsrpinfo_existsfordevice(intdev_num, interface_type) = False Then
                    strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_ip,standby_grpno,interface_name,virtual_macaddr) values(" & intdev_num & ",?," & CInt(strdata(1)) & ",?,?)", con)
                    strobj.Parameters.AddWithValue("?", strdata(3))
                    strobj.Parameters.AddWithValue("?", interface_type)
                    strobj.Parameters.AddWithValue("?", strmacaddr)
                    strobj.ExecuteNonQuery()
                Else
                    ' The device already has rows for this interface, so the group decides: insert
                    ' a new group row, or update the existing one.
                    If check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = False Then
                        strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_ip,standby_grpno,interface_name,virtual_macaddr) values(" & intdev_num & ",?," & CInt(strdata(1)) & ",?,?)", con)
                        strobj.Parameters.AddWithValue("?", strdata(3))
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.Parameters.AddWithValue("?", strmacaddr)
                        strobj.ExecuteNonQuery()
                    ElseIf check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = True Then
                        ' The parameter order follows the "?" marks: IP, MAC, then interface name
                        ' in the WHERE clause.
                        strobj = New OleDb.OleDbCommand("update tbl_hsrpinfo set standby_ip=?, virtual_macaddr=? where ref_dev=" & intdev_num & " and interface_name=? and standby_grpno=" & CInt(strdata(1)), con)
                        strobj.Parameters.AddWithValue("?", strdata(3))
                        strobj.Parameters.AddWithValue("?", strmacaddr)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    End If

                End If
            ElseIf strdata(2) = "preempt" Then
                If check_hsrpinfo_existsfordevice(intdev_num, interface_type) = False Then
                    strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_peempt,interface_name) values(" & intdev_num & "," & CInt(strdata(1)) & "," & boolpreempt & ",?)", con)
                    strobj.Parameters.AddWithValue("?", interface_type)
                    strobj.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = False Then
                        strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_peempt,interface_name) values(" & intdev_num & "," & CInt(strdata(1)) & "," & boolpreempt & ",?)", con)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    ElseIf check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = True Then
                        strobj = New OleDb.OleDbCommand("update tbl_hsrpinfo set standby_peempt=" & boolpreempt & " where ref_dev=" & intdev_num & " and interface_name=? and standby_grpno=" & CInt(strdata(1)), con)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    End If

                End If
            ElseIf strdata(2) = "priority" And UBound(strdata) = 3 Then
                If check_hsrpinfo_existsfordevice(intdev_num, interface_type) = False Then
                    strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_priority,interface_name) values(" & intdev_num & "," & CInt(strdata(1)) & "," & CInt(strdata(3)) & ",?)", con)
                    strobj.Parameters.AddWithValue("?", interface_type)
                    strobj.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = False Then
                        strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_priority,interface_name) values(" & intdev_num & "," & CInt(strdata(1)) & "," & CInt(strdata(3)) & ",?)", con)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    ElseIf check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = True Then
                        strobj = New OleDb.OleDbCommand("update tbl_hsrpinfo set standby_priority=" & CInt(strdata(3)) & " where ref_dev=" & intdev_num & " and interface_name=? and standby_grpno=" & CInt(strdata(1)), con)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    End If

                End If
            ElseIf strdata(2) = "delay" And UBound(strdata) = 3 Then

                If check_hsrpinfo_existsfordevice(intdev_num, interface_type) = False Then
                    ' The column list puts the delay (token 3) before the group (token 1), so the
                    ' values are concatenated in that order.
                    strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_delay,standby_grpno,interface_name) values(" & intdev_num & "," & CInt(strdata(3)) & "," & CInt(strdata(1)) & ",?)", con)
                    strobj.Parameters.AddWithValue("?", interface_type)
                    strobj.ExecuteNonQuery()
                Else
                    If check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = False Then
                        strobj = New OleDb.OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_delay,standby_grpno,interface_name) values(" & intdev_num & "," & CInt(strdata(3)) & "," & CInt(strdata(1)) & ",?)", con)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    ElseIf check_hsrp_groupexists(intdev_num, CType(strdata(1), Integer), interface_type) = True Then
                        strobj = New OleDb.OleDbCommand("update tbl_hsrpinfo set standby_delay=" & CInt(strdata(3)) & " where ref_dev=" & intdev_num & " and interface_name=? and standby_grpno=" & CInt(strdata(1)), con)
                        strobj.Parameters.AddWithValue("?", interface_type)
                        strobj.ExecuteNonQuery()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' True when the device has any row for the interface, in any standby group.
    ''' </summary>
    Private Function check_hsrpinfo_existsfordevice(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_hsrpinfo where interface_name=? and ref_dev=" & intdev_num, con)
        strobj.Parameters.AddWithValue("?", strintname)
        Dim struibptr = strobj.ExecuteReader()

        If struibptr.HasRows Then
            check_hsrpinfo_existsfordevice = True
        Else
            check_hsrpinfo_existsfordevice = False
        End If
        struibptr.Close()

    End Function

    ''' <summary>
    ''' Narrows check_hsrpinfo_existsfordevice to one standby group, so rows are matched on device,
    ''' interface and group number together.
    ''' </summary>
    Private Function check_hsrp_groupexists(ByVal intdev_num As Integer, ByVal intgrpno As Integer, ByVal strintname As String) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_hsrpinfo where interface_name=? and ref_dev=" & intdev_num & " and standby_grpno=" & intgrpno, con)
        strobj.Parameters.AddWithValue("?", strintname)
        Dim struibptr = strobj.ExecuteReader()

        If struibptr.HasRows Then
            check_hsrp_groupexists = True
        Else
            check_hsrp_groupexists = False
        End If
        struibptr.Close()

    End Function

    ''' <summary>
    ''' Runs the same device-and-interface query as check_hsrpinfo_existsfordevice;
    ''' proctosave_devip_tohsrptable uses this copy.
    ''' </summary>
    Private Function check_hsrpinfo_existsfordevice1(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim strobj As OleDb.OleDbCommand

        strobj = New OleDb.OleDbCommand("select * from tbl_hsrpinfo  where interface_name=? and ref_dev=" & intdev_num, con)
        strobj.Parameters.AddWithValue("?", strintname)
        Dim struibptr = strobj.ExecuteReader()

        If struibptr.HasRows Then
            check_hsrpinfo_existsfordevice1 = True
        Else
            check_hsrpinfo_existsfordevice1 = False
        End If
        struibptr.Close()

    End Function


End Module
