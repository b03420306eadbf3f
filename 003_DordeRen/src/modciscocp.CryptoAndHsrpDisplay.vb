' Builds the text of several device show displays from an OleDb database and writes each finished
' display into the shared buffer1 string. Most display routines turn deviceused into a device
' number and query that device's rows on the shared connection con, while the port security
' display uses deviceused as a column name. Helpers each open and close their own reader and
' return an empty string, "0" or a default when no row matches, so callers can concatenate their
' results directly. The HSRP displays combine the local address, the first peer in the same group,
' and a state decided by comparing priorities and then addresses. Rows are laid out in fixed-width
' columns padded with Space.
Imports System.Data.OleDb

Partial Module modciscocp
#Region "functions to proc to disp and calls to save"
    ''' <summary>
    ''' Builds one fixed-width row for each of FastEthernet ports 1 to 12 whose security setting for
    ''' the current device is "enable". Ports with any other value, or with no setting row, add
    ''' nothing, so the result is empty when none are enabled. The setting table holds one column
    ''' per device, and the column whose name matches deviceused holds this device's value.
    ''' </summary>
    Private Function fetch_portsecuritydet() As String
        Dim dt As New DataTable
        Dim strportsectext As String
        Dim intcounter As Integer
        Dim da As OleDbDataAdapter
        Dim port_sec_enstatdisp, strsql, port_sec_enstatDB, port_sec_enstat As String
        Dim port_sec_violatdisp, port_sec_maxdisp, port_sec_curdisp As String
        port_sec_enstatdisp = ""
        ' Port numbers are fixed at 1 through 12, so higher ports are never read.
        For intcounter = 1 To 12
            port_sec_enstat = "FastEthernet0/" & intcounter & "_security"
            strsql = "select * from " & rvblestble & " where Config_Variable = '" & port_sec_enstat & "' "
            da = New OleDbDataAdapter(strsql, con)
            ' dt is reused for every port and Fill adds rows to it, which is why the rows are
            ' cleared at the end of each pass.
            da.Fill(dt)
            For Each r As DataRow In dt.Rows
                For Each col As DataColumn In dt.Columns
                    ' Column names are compared as text, ignoring case, so "R1" and "r1" both
                    ' match.
                    If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        port_sec_enstatDB = CStr(r(col))
                        If port_sec_enstatDB = "enable" Then  'enable port security for the port
                            port_sec_violatdisp = fetch_switch_violationmode(intcounter)
                            port_sec_maxdisp = fetch_switch_maxmacaddr(intcounter)
                            port_sec_curdisp = fetch_current_macaddr(intcounter)
                            ' Each field is padded to a fixed width. For port 3 with a maximum of
                            ' "1" and a current count of "1", "Fa0/3" is followed by 7 spaces,
                            ' then "1" and 14 spaces, then "1" and 13 spaces, then a constant "0"
                            ' and 18 spaces, then the violation mode. The widths assume each value
                            ' fits its column, since Space rejects a negative count.
                            port_sec_enstatdisp = port_sec_enstatdisp & Space(6) & "Fa0/" & CStr(intcounter) & Space(8 - Len(CStr(intcounter))) & port_sec_maxdisp & Space(15 - Len(port_sec_maxdisp)) & port_sec_curdisp & Space(14 - Len(port_sec_curdisp)) & "0" & Space(19 - Len("0")) & port_sec_violatdisp & vbCrLf
                        End If
                        Exit For
                    End If
                Next
                ' Only the first row returned for a setting name is examined.
                Exit For
            Next
            ' Without this clear, the next Fill would append behind the old row, and the
            ' first-row-only loop would read the previous port's value again.
            dt.Rows.Clear()
        Next
        fetch_portsecuritydet = port_sec_enstatdisp
    End Function

    ''' <summary>
    ''' Returns "1" when the port_security row for this port, on the switch found by
    ''' functoret_finddeviceid, has a second column other than "UA" or empty. It returns "0"
    ''' otherwise, including when no row exists.
    ''' </summary>
    Private Function fetch_current_macaddr(ByVal inti As Integer) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim switchdevno As Integer
        Dim port_inname As String
        Dim tempresult As String = ""
        ' Ports in this table are stored as "0/N", e.g. "0/7" for port 7, unlike the
        ' "FastEthernet0/N" setting names.
        port_inname = "0/" & CStr(inti)
        switchdevno = functoret_finddeviceid()
        cmd = New OleDbCommand("select * from port_security where ref=" & switchdevno & " and port='" & port_inname & "'", con)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            tempresult = dr(1)
        End If
        dr.Close()
        If tempresult <> "UA" And tempresult <> "" Then
            tempresult = "1"
        Else
            tempresult = "0"
        End If
        fetch_current_macaddr = tempresult
    End Function

    ''' <summary>
    ''' Returns the current device's value for the "FastEthernet0/N_sec_max" setting from the first
    ''' matching row. It returns an empty string when no row or matching device column exists.
    ''' </summary>
    Private Function fetch_switch_maxmacaddr(ByVal inti As Integer) As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim strsql, port_no, interface_security_maxDB, interface_security_maxdisp As String
        interface_security_maxdisp = ""
        port_no = "FastEthernet0/" & CStr(inti) & "_sec_max"
        strsql = "select * from " & rvblestble & " where Config_Variable = '" & port_no & "' "
        da = New OleDbDataAdapter(strsql, con)
        da.Fill(dt)
        For Each r As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    interface_security_maxdisp = CStr(r(col))
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_switch_maxmacaddr = interface_security_maxdisp
    End Function

    ''' <summary>
    ''' Works the same way as fetch_switch_maxmacaddr, but for the "FastEthernet0/N_sec_violat_mode"
    ''' setting.
    ''' </summary>
    Private Function fetch_switch_violationmode(ByVal inti As Integer) As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim strsql, port_no, interface_security_violationDB, interface_security_violationdisp As String
        interface_security_violationdisp = ""
        port_no = "FastEthernet0/" & CStr(inti) & "_sec_violat_mode"
        strsql = "select * from " & rvblestble & " where Config_Variable = '" & port_no & "' "
        da = New OleDbDataAdapter(strsql, con)
        da.Fill(dt)
        For Each r As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    interface_security_violationdisp = CStr(r(col))
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_switch_violationmode = interface_security_violationdisp
    End Function

    ''' <summary>
    ''' Writes a security association display for the current device into buffer1, using only the
    ''' first crypto map row. With no row, buffer1 receives just a line break. The flags, MTU and
    ''' SPI lines are fixed text; only the interface, map tag, endpoints, peer and ACL ident lines
    ''' come from the data.
    ''' </summary>
    Private Sub proctodisp_cryptoipsecsainfo()
        Dim strtemp, stroutint, strcryptomapip, strlocalendpoint1, strpeerip, strlocalendpoint, strinname As String
        Dim blnpeerexists As Boolean
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim intdevno As Integer
        Dim strhostname, strhostname1 As String
        Dim strcryptomap As String
        Dim stracldetails As String
        strtemp = ""
        strlocalendpoint1 = ""
        blnpeerexists = False
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strinname = dr(5)
            strlocalendpoint1 = strinname
            ' The interface name from column 5 passes through functocheck_waninterfaces and is
            ' used both on the Interface line and as the ip mtu idb name.
            strlocalendpoint1 = functocheck_waninterfaces(strlocalendpoint1)
            strlocalendpoint = dr(8)
            strpeerip = dr(2)
            strcryptomap = dr(1)
            stracldetails = fetch_acldetails1(intdevno)
            strtemp = "Interface : " & strlocalendpoint1 & vbCrLf & "Crypto map tag: " & strcryptomap & " , local addr " & strlocalendpoint & vbCrLf & stracldetails & vbCrLf & "current_peer " & strpeerip & vbCrLf & "PERMIT, flags = {origin_is_acl,}" & vbCrLf & "local crypto endpt: " & strlocalendpoint & " , remote crypto endpt.: " & strpeerip & vbCrLf & "path mtu 1500, ip mtu 1500, ip mtu idb " & strlocalendpoint1 & vbCrLf & "current outbound spi: 0x0A496941(1725832)" & vbCrLf & vbCrLf & "<output omitted for brevity>"
        End If
        dr.Close()
        buffer1 = strtemp & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the local and remote ident lines from the first Ext_Aclist row if one exists,
    ''' otherwise from the first Namd_Aclist_Det row, and an empty string when neither has a row.
    ''' The two tables keep addresses and masks at different positions: 4, 5, 8, 9 versus 3, 4, 7,
    ''' 8.
    ''' </summary>
    Private Function fetch_acldetails1(ByVal devnum As Integer) As String
        Dim localaddr, localmask, remoteaddr, remotemask As String
        Dim txtuses, strtxt As String
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        strtxt = ""
        cmd = New OleDbCommand("select * from Ext_Aclist where ref_device=" & devnum, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            localaddr = dr(4)
            localmask = dr(5)
            remoteaddr = dr(8)
            remotemask = dr(9)
            strtxt = "local ident (addr/mask/prot/port): (" & localaddr & "/" & localmask & "/0/0)" & vbCrLf & "remote ident (addr/mask/prot/port): (" & remoteaddr & "/" & remotemask & "/0/0)" & vbCrLf
        Else
            ' The first reader is closed before dr is reassigned, so the single Close at the end
            ' releases whichever reader is current.
            dr.Close()
            cmd = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum, con)
            dr = cmd.ExecuteReader()
            If dr.HasRows = True Then
                dr.Read()
                localaddr = dr(3)
                localmask = dr(4)
                remoteaddr = dr(7)
                remotemask = dr(8)
                strtxt = "local ident (addr/mask/prot/port): (" & localaddr & "/" & localmask & "/0/0)" & vbCrLf & "remote ident (addr/mask/prot/port): (" & remoteaddr & "/" & remotemask & "/0/0)" & vbCrLf

            End If
        End If
        dr.Close()
        fetch_acldetails1 = strtxt
    End Function

    Private Sub proctodisp_cryptoisakmp_info()
        Dim startetxt, tempstr1, stroutint, strcryptomapip, strlocalendpoint, strpeerip As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim intdevno As Integer
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        startetxt = "dst                   src                   state     conn-id   slot"
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader
        While dr.Read
            tempstr1 = dr(2)
            strlocalendpoint = dr(8)
            ' Each row starts and ends with a line break, so consecutive rows are separated by an
            ' empty line.
            startetxt = startetxt & vbCrLf & tempstr1 & Space(22 - Len(tempstr1)) & strlocalendpoint & Space(22 - Len(strlocalendpoint)) & "QM_IDLE   1          0" & vbCrLf
        End While
        dr.Close()
        buffer1 = startetxt & vbCrLf
    End Sub

    ''' <summary>
    ''' Produces one block per crypto map row of the current device. Column 3 is shown as the
    ''' transform set name and column 6 as the sequence number.
    ''' </summary>
    Private Sub proctodisp_cryptomap_info()
        Dim startetxt, stroutint, strcryptomapip, strlocalendpoint, strpeerip, strintname As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim intdevno As Integer
        Dim strhostname, strhostname1 As String
        Dim intseqno As Integer
        Dim stracldetails As String
        Dim intseclife As Integer
        startetxt = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader()
        While dr.Read
            strcryptomapip = dr(1)
            strpeerip = dr(2)
            strintname = dr(3)
            intseqno = dr(6)
            ' The ACL text depends only on the device number, so every block for the same device
            ' repeats the same access list lines.
            stracldetails = fetch_acldetails(intdevno)
            ' IIf turns a null lifetime into 0 before the Integer assignment, and the next test
            ' then shows any 0 as 3600 seconds.
            intseclife = IIf(IsDBNull(dr(7)), 0, dr(7))
            If intseclife = 0 Then
                intseclife = 3600
            End If
            startetxt = startetxt & "Crypto Map " & strcryptomapip & " " & CStr(intseqno) & " ipsec isakmp" & vbCrLf & "Peer - " & strpeerip & vbCrLf & stracldetails & vbCrLf & "Current Peer : " & strpeerip & vbCrLf & "Security association lifetime : " & CStr(intseclife) & " seconds" & vbCrLf & "PFS (Y/N) : N" & vbCrLf & "Transform sets = " & strintname & vbCrLf
        End While
        dr.Close()
        buffer1 = startetxt & vbCrLf
    End Sub
    ''' <summary>
    ''' Joins the extended and named access list text for a device, putting a line break before each
    ''' non-empty part. With both parts empty the result is empty; with only the named part it is
    ''' one line break followed by that text.
    ''' </summary>
    Private Function fetch_acldetails(ByVal intdevnum As Integer) As String
        Dim tempi, tempn As String
        Dim result As String = ""
        tempi = fetchextendedacclistdet(intdevnum)
        tempn = fetchnamedacclistdet(intdevnum)
        If tempi <> "" Then
            result = result & vbNewLine & tempi
        End If
        If tempn <> "" Then
            result = result & vbNewLine & tempn
        End If
        fetch_acldetails = result
    End Function
    ''' <summary>
    ''' Lists every transform set row as its name (column 1) and the two transforms in columns 2 and
    ''' 3, followed by a fixed negotiation line.
    ''' </summary>
    Private Sub proctodisp_tranformset_info()
        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim intdevno As Integer
        Dim startetxt As String = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader()
        While dr.Read
            startetxt = startetxt & "Transform Set " & dr(1) & ": { " & dr(2) & " " & dr(3) & " }" & vbCrLf & "will negotiate = Tunnel , }" & vbCrLf
        End While
        dr.Close()
        buffer1 = startetxt & vbCrLf
    End Sub

    ''' <summary>
    ''' Shows the policy from the first tbl_vpninfo row of the current device. When there is no row,
    ''' buffer1 receives only a line break.
    ''' </summary>
    Private Sub procto_display_cryptoisakmp_policydet()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strtext As String
        Dim intdevno, intprioritydb, intlifetimedb As Integer
        Dim strauthmetdb, strenctypedb, strhashalgodb, strdifhellgrpdb As String
        strtext = "" 'empty the string variable
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            intprioritydb = dr(1)
            strauthmetdb = dr(2)
            strenctypedb = dr(3)
            strhashalgodb = dr(4)
            ' An empty or "UA" hash value is shown as "SHA-1".
            If strhashalgodb = "" Or strhashalgodb = "UA" Then
                strhashalgodb = "SHA-1"
            End If
            strdifhellgrpdb = dr(5)
            intlifetimedb = dr(6)
            ' A stored lifetime of 0 is shown as 86400 seconds.
            If intlifetimedb = 0 Then
                intlifetimedb = 86400
            End If
            ' Group values "1", "2" and "5" get their bit sizes attached; any other stored value
            ' is shown unchanged.
            If strdifhellgrpdb = "1" Then
                strdifhellgrpdb = "# 1 (768 bits)"
            ElseIf strdifhellgrpdb = "2" Then
                strdifhellgrpdb = "# 2 (1024 bits)"
            ElseIf strdifhellgrpdb = "5" Then
                strdifhellgrpdb = "# 5 (1536 bits)"
            End If
            strtext = "Protection suite of priority " & intprioritydb & vbCrLf & vbCrLf & Space(5) & "encryption algorithm  : " & strenctypedb & vbCrLf & Space(5) & "hash algorithm        : " & strhashalgodb & vbCrLf & Space(5) & "authentication method : " & strauthmetdb & vbCrLf & Space(5) & "Diffie-Hellman group  : " & strdifhellgrpdb & vbCrLf & Space(5) & "lifetime              : " & intlifetimedb & " seconds, no volume limit"
        End If
        dr.Close()
        buffer1 = strtext & vbCrLf
    End Sub
    Private Sub procto_display_cryptoisakmp_keydet()
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim strtext As String = ""
        Dim intdevno As Integer
        Dim skey, straddrfromcrypttable As String
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevno, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            skey = dr(7)
            straddrfromcrypttable = dr(8)
            strtext = "Hostname/Address    Preshared Key" & vbCrLf & straddrfromcrypttable & Space(20 - Len(straddrfromcrypttable)) & skey
        End If
        dr.Close()
        buffer1 = strtext & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds a detailed block for each HSRP row of the current device. For each row it works out
    ''' the local address, the address of the first other device in the same group, and this
    ''' device's state from hsrp_routerstate. Rows with group 0 or a "UA" virtual IP are still
    ''' evaluated but add no block. The trailing omitted-output note is added whenever the device
    ''' has any HSRP row.
    ''' </summary>
    Private Sub procto_displayhsrpstandby()
        Dim intdevno, intstdgrpno, intpriority1, intstdgrpno1, intpriority11, intstdgrpno2, intpriority12 As Integer
        Dim straddr, strintname, strintname1, strintname2 As String
        Dim strtxt1 As String = ""
        Dim routerstate As String
        Dim preemptenabled As String = ""
        Dim strdevip, strdevip1, strdevip2 As String
        Dim activeroutersummary As String = ""
        Dim standbyroutersummary As String = ""
        Dim virtualipaddress As String = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmd As New OleDb.OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & intdevno, con)
        Dim dr As OleDb.OleDbDataReader
        Dim blncheckint As Boolean
        Dim strhsrpmac As String
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            Do While dr.Read
                straddr = dr(1)
                strintname = dr(6)
                strintname2 = strintname
                strintname2 = functocheck_waninterfaces(strintname2)
                intpriority1 = dr(2)
                ' A stored priority of 0 becomes 100, the same default hsrp_routerstate applies to
                ' peers, so both sides are compared on the same scale.
                If intpriority1 = 0 Then
                    intpriority1 = 100
                End If
                blncheckint = dr(4)
                If blncheckint Then
                    preemptenabled = "Preemption enabled"
                ElseIf blncheckint = False Then
                    preemptenabled = "Preemption disabled"
                End If
                intstdgrpno = dr(3)
                intstdgrpno1 = dr(5)
                strhsrpmac = dr(7)
                strdevip = function_toret_refdevipfromhsrptable(intdevno, strintname)
                strdevip1 = functiontoret_otherhsrpdevip(intdevno, intstdgrpno)
                routerstate = hsrp_routerstate(intdevno, intpriority1, strdevip, intstdgrpno, strdevip1)
                ' hsrp_routerstate returns only "Active" or "Standby", so one of these branches
                ' always sets both summary lines for the row.
                If routerstate = "Active" Then
                    activeroutersummary = "Active router is Local"
                    If strdevip1 <> "" And strdevip1 <> "UA" Then
                        standbyroutersummary = "Standby router is " & strdevip1
                    Else
                        standbyroutersummary = "Standby router is Unknown"
                    End If
                ElseIf routerstate = "Standby" Then
                    activeroutersummary = "Standby router is Local"
                    If strdevip1 <> "" And strdevip1 <> "UA" Then
                        standbyroutersummary = "Active router is " & strdevip1
                    Else
                        standbyroutersummary = "Active router is Unknown"
                    End If
                End If

                If intstdgrpno <> 0 And straddr <> "UA" Then
                    strtxt1 = strtxt1 & strintname2 & " - Group " & CStr(intstdgrpno) & vbCrLf & "State is " & routerstate & vbCrLf & "Virtual IP address is " & straddr & vbCrLf & "Active Virtual MAC Address is " & strhsrpmac & vbCrLf & "Local Virtual MAC Address is " & strhsrpmac & vbCrLf & "Hello time 3 sec, hold time 10 sec" & vbCrLf & preemptenabled & vbCrLf & activeroutersummary & vbCrLf & standbyroutersummary & vbCrLf & "Priority " & intpriority1 & vbCrLf
                End If
            Loop
            strtxt1 = strtxt1 & vbCrLf & "[output omitted for brevity]"
        End If
        dr.Close()
        buffer1 = strtxt1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns column 8 of the first tbl_hsrpinfo row matching the device and interface, or an
    ''' empty string if there is none. The interface name is passed as a parameter.
    ''' </summary>
    Private Function function_toret_refdevipfromhsrptable(ByVal intdevno As Integer, ByVal strintname As String) As String
        Dim strret As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        cmd = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev = " & intdevno & " and interface_name=?", con)
        cmd.Parameters.AddWithValue("@interface_name", strintname)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            strret = dr(8)
        End If
        dr.Close()
        function_toret_refdevipfromhsrptable = strret
    End Function

    ''' <summary>
    ''' Returns column 3 of the first riptbl row for the given device and interface name, or an
    ''' empty string if there is none.
    ''' </summary>
    Private Function functoretdeviceip(ByVal dev_id As Integer, ByVal strinterface As String) As String
        Dim strsql As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strret As String = ""
        strsql = "select * from " & riptbl & " where ref=" & dev_id & " and int_name=?"
        cmd = New OleDbCommand(strsql, con)
        ' OleDb binds parameters by the position of each ?, so the name given here does not affect
        ' matching.
        cmd.Parameters.AddWithValue("@int_name", strinterface)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            strret = dr(3)

        End If
        dr.Close()
        functoretdeviceip = strret
    End Function
    Private Function hsrp_routerstate(ByVal intdevno As Integer, ByVal intpriority1 As Integer, ByVal strdevip As String, ByVal intgrpno As Integer, ByVal strdevip1 As String) As String
        Dim strtext As String = "Active"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strsql As String
        Dim intpriority As Integer
        Dim strpeerip As String = ""
        strsql = "select * from tbl_hsrpinfo where ref_dev <> " & intdevno & " and standby_grpno=" & intgrpno
        cmd = New OleDbCommand(strsql, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            ' Once any peer wins over this device, the result stays Standby.
            While dr.Read
                intpriority = dr(2)
                If intpriority = 0 Then
                    intpriority = 100
                End If
                If intpriority = intpriority1 Then
                    ' The peer's address comes from riptbl, using the peer row's device reference
                    ' (column 0) and interface (column 6), whereas the local address passed in
                    ' comes from tbl_hsrpinfo.
                    strpeerip = functoretdeviceip(CInt(dr(0)), CStr(dr(6)))
                    If strdevip <> "" And strdevip <> "UA" And strpeerip <> "" And strpeerip <> "UA" Then
                        If compare_ipaddr(strdevip, strpeerip) < 0 Then
                            strtext = "Standby"
                        End If
                    End If
                ElseIf intpriority > intpriority1 Then
                    strtext = "Standby"
                End If
            End While
        End If
        dr.Close()
        hsrp_routerstate = strtext
    End Function
    Private Function compare_ipaddr(ByVal strip1 As String, ByVal strip2 As String) As Integer
        Dim parts1() As String = strip1.Split("."c)
        Dim parts2() As String = strip2.Split("."c)
        Dim i As Integer
        For i = 0 To Math.Min(parts1.Length, parts2.Length) - 1
            If Val(parts1(i)) <> Val(parts2(i)) Then
                Return Math.Sign(Val(parts1(i)) - Val(parts2(i)))
            End If
        Next
        Return parts1.Length.CompareTo(parts2.Length)
    End Function
    ''' <summary>
    ''' Returns the interface address of the first other device in the group. It returns an empty
    ''' string when the group has no other member or that member's reference is 0.
    ''' </summary>
    Private Function functiontoret_otherhsrpdevip(ByVal intdevno As Integer, ByVal grpno As Integer) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strsql As String
        Dim result As String = ""
        Dim intdevrefno As Integer
        Dim strintname As String = ""
        strsql = "select * from tbl_hsrpinfo where ref_dev <> " & intdevno & " and standby_grpno=" & grpno
        cmd = New OleDbCommand(strsql, con)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            intdevrefno = dr(0)
            strintname = dr(6)
        End If
        dr.Close()
        If intdevrefno <> 0 Then
            result = functoretdeviceip(intdevrefno, strintname)
        End If
        functiontoret_otherhsrpdevip = result
    End Function
    ''' <summary>
    ''' Builds the one-line-per-group table using the same state logic as procto_displayhsrpstandby.
    ''' The header is written only when the device has HSRP rows, and rows with group 0 or a "UA"
    ''' virtual IP are left out.
    ''' </summary>
    Private Sub procto_displayhsrpstandbybrief()
        Dim intdevno, intstdgrpno, intpriority1, intstdgrpno1, intpriority11, intstdgrpno2, intpriority12 As Integer
        Dim straddr, strintname, strintname1, strintname2 As String
        Dim strtxt1 As String = ""
        Dim routerstate As String
        Dim preemptenabled As String = ""
        Dim strdevip, strdevip1, strdevip2 As String
        Dim activeroutersummary As String = ""
        Dim standbyroutersummary As String = ""
        Dim virtualipaddress As String = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmd As New OleDb.OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & intdevno, con)
        Dim dr As OleDb.OleDbDataReader
        Dim blncheckint As Boolean
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            strtxt1 = Space(5) & "P indicates configured to preempt" & vbNewLine & "Interface                   Grp  Pri   P State      Active               Standby               Virtual IP"
            Do While dr.Read
                straddr = dr(1) 'straddr
                strintname = dr(6)
                strintname2 = strintname
                strintname2 = functocheck_waninterfaces(strintname2)

                intpriority1 = dr(2)
                If intpriority1 = 0 Then
                    intpriority1 = 100 'priority default value=100
                End If
                blncheckint = dr(4)
                If blncheckint Then 'TRUE =1='ACTIVE' ; FALSE=0='STANDBY'
                    preemptenabled = "Active"
                ElseIf blncheckint = False Then
                    preemptenabled = "Standby"
                End If
                intstdgrpno = dr(3)
                intstdgrpno1 = dr(5)
                strdevip = function_toret_refdevipfromhsrptable(intdevno, strintname)
                strdevip1 = functiontoret_otherhsrpdevip(intdevno, intstdgrpno)
                routerstate = hsrp_routerstate(intdevno, intpriority1, strdevip, intstdgrpno, strdevip1)

                If routerstate = "Active" Then
                    activeroutersummary = "Local"
                    If strdevip1 <> "" And strdevip1 <> "UA" Then
                        standbyroutersummary = strdevip1
                    Else
                        standbyroutersummary = "Unknown"
                    End If
                ElseIf routerstate = "Standby" Then
                    standbyroutersummary = "Local"
                    If strdevip1 <> "" And strdevip1 <> "UA" Then
                        activeroutersummary = strdevip1
                    Else
                        activeroutersummary = "Unknown"
                    End If
                End If
                If intstdgrpno <> 0 And straddr <> "UA" Then
                    ' The interface is padded to 28 characters, the state to 13, and the active
                    ' and standby columns to 22 each; for example, "Fa0/0" gets 23 spaces and
                    ' "Active" gets 7. Group and priority use a fixed three spaces, so multi-digit
                    ' values shift the later columns.
                    strtxt1 = strtxt1 & vbNewLine & strintname2 & Space(28 - Len(strintname2)) & CStr(intstdgrpno) & Space(3) & CStr(intpriority1) & Space(3) & routerstate & Space(13 - Len(routerstate)) & activeroutersummary & Space(22 - Len(activeroutersummary)) & standbyroutersummary & Space(22 - Len(standbyroutersummary)) & straddr
                End If
            Loop
        End If
        dr.Close()
        buffer1 = strtxt1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Appends fetch_negipnetworkaddrdet1 text for each interface that has a next-hop device and
    ''' passes checkmplsenabled. Only when at least one interface qualifies does it collect every
    ''' addressed interface into stripaddarr and append the other-address text. Otherwise buffer1
    ''' receives only a line break.
    ''' </summary>
    Private Sub proctodisp_ipcefdet()
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim dr, dr1, dr2 As OleDbDataReader
        Dim intdevno As Integer
        Dim intcheck, intcheck1 As Integer
        Dim strnextipdevname, strcurint_ip, strtempaddr, strremint As String
        Dim strnexthopip As String = ""
        Dim strnexthopmask As String = ""
        Dim strbuffer As String = ""
        Dim stradd, strothints, strintname, strnexthop As String
        Dim mplsfound As Boolean = False
        ' Both shared arrays are reset to a single empty slot, so entries from an earlier call are
        ' not reused.
        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        strbuffer = "Prefix                Next Hop              Interface" & vbCrLf
        While dr.Read
            strintname = dr(0)
            ' Interfaces where checkmplsenabled returns 0 add nothing. With none enabled, the
            ' display is empty.
            intcheck = checkmplsenabled(dr(0), intdevno, deviceused)
            ' Any nonzero result from checkmplsenabled counts as enabled.
            If intcheck Then
                strnextipdevname = dr(1)
                strnexthop = dr(2)
                strbuffer = strbuffer & fetch_negipnetworkaddrdet1(strnextipdevname, strnexthop, strintname) 'geting disp string
                mplsfound = True
            End If
        End While
        dr.Close()
        ' Clearing the buffer also drops the header line, and the empty buffer keeps the address
        ' collection below from running.
        If mplsfound = False Then
            strbuffer = ""
        End If
        If strbuffer <> "" Then
            cmd1 = New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & intdevno & " and ip<>'UA'", con)
            dr1 = cmd1.ExecuteReader
            While dr1.Read
                strcurint_ip = dr1(0)
                strtempaddr = dr1(1)
                ' The value stored is subnetanding's result for the interface's address and mask.
                strremint = subnetanding(strcurint_ip, strtempaddr)
                ' Each value goes into the last slot and the array then grows by one, so it always
                ' ends with an empty slot; three interfaces give three values and an empty fourth.
                stripaddarr(UBound(stripaddarr)) = strremint
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
            End While
            dr1.Close()
            ' stripaddarr is fully filled before this call, which takes no arguments.
            strothints = fetchotheripsofthe_nexthopdev1_forcef() 'get other ips of the next hop device
        End If
        ' When no interface qualified, strothints was never assigned, and concatenating Nothing
        ' adds an empty string, so buffer1 is just a line break.
        buffer1 = strbuffer & strothints & vbCrLf
    End Sub
#End Region

End Module
