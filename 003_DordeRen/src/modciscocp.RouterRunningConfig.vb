' Produces the text that a simulated router prints for show commands: the startup configuration,
' one interface's details, and the full running configuration. Per-device values come from an OLE
' DB database over the shared connection con. Each display routine writes its finished text,
' ending in a CRLF, into the module-level buffer1 instead of returning it. Helper functions return
' string fragments that the display routines join in a fixed order. Rows in the variables table
' keep one column per device, so several helpers pick the column whose name matches deviceused.
' Routing sections are built from interface address rows tagged by protocol letter, and each
' network address is found by masking the address octet by octet.
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Partial Module modciscocp

    ''' <summary>
    ''' Copies the 'startup-config' cell in the column named like deviceused into buffer1, with a
    ''' CRLF added. The column match ignores case. If no row is returned or no column matches,
    ''' buffer1 becomes just a line break.
    ''' </summary>
    Private Sub disp_router_startupconfig()

        Dim strresult As String = ""

        Dim da As OleDbDataAdapter
        Dim dt As New DataTable

        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)

        da.Fill(dt)

        Dim col As DataColumn
        For Each ro As DataRow In dt.Rows
            For Each col In dt.Columns

                If (StrComp(col.ColumnName, deviceused, vbTextCompare)) = 0 Then

                    strresult = ro(col)
                    Exit For
                End If
            Next col
            ' This Exit For ends the row loop after the first row, so any later rows with the same
            ' Config_Variable are never examined.
            Exit For
        Next ro
        buffer1 = strresult & vbCrLf

    End Sub

    ''' <summary>
    ''' Builds a "show interfaces" style block for interface_type on deviceused. The address, mask
    ''' and status come from riptbl joined to rdevtble. Bandwidth, description, keepalive and
    ''' encapsulation come from helper calls. The hardware line and all counters are fixed text. If
    ''' no row matches, buffer1 gets only a CRLF.
    ''' </summary>
    Private Sub disp_routerintdet1()

        'IP, Subnet Mask,Interface Name, bandwidth and interface status and encapsulation details
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ip_add As String
        Dim sub_mask As String
        Dim str_dyn As String
        Dim str_short As String
        Dim bandwidthval As String
        Dim int_status As Boolean = False

        Dim strbuff1 As String = ""
        Dim device_status As String = ""
        Dim dienc As String = ""

        cmd = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[int_status] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name]=?", con)
        ' OLE DB parameters are positional, so they must be added in placeholder order: device
        ' name first, then interface name. The If(x, "") form sends an empty string instead of
        ' Nothing.
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))


        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            ' Only the first matching row is read.
            dr.Read()


            bandwidthval = fetchbandwidthoftheinterface(interface_type)
            str_dyn = fetch_interfacedescription()
            ' "nill" is the stored marker for an unset value, and it is shown as "Not Set".
            If str_dyn = "nill" Then
                str_dyn = "Not Set"
            End If
            str_short = fetch_interfacekeepalivedet(interface_type)
            ip_add = dr(0)
            sub_mask = dr(1)

            ' For Ethernet interfaces only, an unassigned address ("UA" or "Not Set") falls back
            ' to the DHCP lookup. For example, "FastEthernet0/0" uppercases to a string containing
            ' "ETHERNET". If DHCP also returns "UA", the display says "Not Set". Serial interfaces
            ' keep the stored value.
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                If ip_add = "UA" Or ip_add = "Not Set" Then
                    ip_add = fnd_dhcp_add(interface_type, deviceused)
                    If ip_add = "UA" Then
                        ip_add = "Not Set"
                    End If
                End If
            End If
            ' The mask gets the same DHCP fallback as the address, and it is checked separately.
            ' An interface can therefore show a static address with a DHCP mask, or the reverse.
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                If sub_mask = "UA" Or sub_mask = "Not Set" Then
                    sub_mask = fnd_dhcp_maskadd(interface_type, deviceused)
                    If sub_mask = "UA" Then
                        sub_mask = "Not Set"
                    End If
                End If
            End If

            ' A single status flag drives both the interface state and the line protocol state, so
            ' the two always print the same word.
            int_status = dr(2)
            dienc = fetchencapfor_interface()
            If int_status Then
                device_status = "up"
            Else
                device_status = "down"
            End If
            Dim sfd As String = interface_type
            sfd = functocheck_waninterfaces(sfd)
            strbuff1 = strbuff1 & vbCrLf & sfd & " is " & device_status & vbCrLf & _
                "line protocol is " & device_status & vbCrLf & _
         "Hardware is PowerQUICC Serial" & vbCrLf & _
         "Description " & str_dyn & vbCrLf & _
         "Internet address is " & ip_add & ", subnet mask is " & sub_mask & vbCrLf & _
         "MTU 1500 bytes, BW " & bandwidthval & " Kbit, DLY 20001 usec,rely 255/255," & vbCrLf & _
         "txload 1/255, rxload 1/255" & vbCrLf & _
         "Encapsulation " & dienc & " , loopback not set" & vbCrLf & _
         "Keepalive " & str_short & vbCrLf & "Last input never, output never, output hang never" & vbCrLf & _
         "Last clearing of show interface counters 00:16:26" & vbCrLf & _
         "Queueing(strategy) : fifo()" & vbCrLf & _
         "Output queue 0/40, 0 drops; input queue 0/75, 0 drops" & vbCrLf & _
         "5 minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf & _
         "5 minute output rate 0 bits/sec, 0 packets/sec" & vbCrLf & _
         "0 packets input, 0 bytes, 0 no buffer" & vbCrLf & _
         "Received 0 broadcasts, 0 runts, 0 giants, 0 throttles" & vbCrLf & _
         "0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored, 0 abort" & vbCrLf & _
         "0 packets output, 0 bytes, 0 underruns" & vbCrLf & _
         "0 output errors, 0 collisions, 13 interface resets" & vbCrLf & _
         "0 output buffer failures, 0 output buffers swapped out" & vbCrLf & _
         "0 carrier(transitions)" & vbCrLf & "DCD=up  DSR=up  DTR=down  RTS=down  CTS=up"

        End If
        dr.Close()

        buffer1 = strbuff1 & vbCrLf
    End Sub


    ''' <summary>
    ''' Returns column 11 of the first row from int_device joined with int_det for the current
    ''' device and interface. It returns "" when no row matches. Because SELECT * is used, the index
    ''' depends on the column order of both tables. Adding or reordering columns changes which value
    ''' is read.
    ''' </summary>
    Private Function fetchencapfor_interface() As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim sr As String = ""

        cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))

        dr = cmd.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            sr = dr(11)
        End If


        dr.Close()
        Return sr

    End Function


    ''' <summary>
    ''' Returns the fourth word of query_rec, but only when showquery has exactly four
    ''' space-separated words, the third is "interfaces", and the fourth is "serial" or "ethernet".
    ''' The comparisons are case-sensitive. For example, "show ip interfaces serial" gives UBound 3
    ''' and passes. In that case query_rec must also have at least four words, or qraa(3) is out of
    ''' range. Any other input returns "".
    ''' </summary>
    Private Function functo_retportnum(ByVal showquery As String) As String
        Dim strarr() As String
        Dim strretnum As String = ""
        strarr = Split(showquery, " ")
        If UBound(strarr) = 3 Then
            If strarr(2) = "interfaces" And (strarr(3) = "serial" Or strarr(3) = "ethernet") Then

                Dim qraa() As String
                qraa = Split(query_rec, " ")
                strretnum = qraa(3)
            End If

        End If
        Return strretnum

    End Function

    ''' <summary>
    ''' Assembles the running-config listing in this order: header, password-encryption setting,
    ''' hostname, enable passwords, interface section, fixed global lines, banner, console/aux/vty
    ''' lines, RIP, EIGRP, OSPF, AAA, then "End". The result is stored in buffer1.
    ''' </summary>
    Private Sub disp_routerrunningconfigdet()

        Dim str1 As String = ""
        Dim strred As String = ""

        strred = functoret_ipintdet()
        Dim bannerval As String
        bannerval = fetch_bannerdet()
        ' The banner is wrapped in motd "#" delimiters only when it is non-empty and not
        ' "Unassigned". Otherwise it leaves an empty line between the "!" separators.
        If bannerval <> "" And bannerval <> "Unassigned" Then
            bannerval = "banner motd # " & bannerval & " #"
        Else
            bannerval = ""
        End If
        Dim str_en_sec As String = fetchenandsecretpass()


        ' The hostname line uses device, while all lookups use deviceused.
        str1 = "Building configuration..." & vbCrLf & "Current configuration:" & vbCrLf & "!" & vbCrLf & _
               " Version 12.0" & vbCrLf & "service timestamps debug uptime" & vbCrLf & "service timestamps log uptime" & vbCrLf & _
               If(check_passwordencryption_enabled(), "service password-encryption", "no service password-encryption") & vbCrLf & "!" & vbCrLf & "hostname " & device & vbCrLf & "!" & vbCrLf & str_en_sec & vbCrLf & "!" & vbCrLf & _
               "ip subnet - zero" & vbCrLf & "!" & vbCrLf & "!" & vbCrLf & strred

        str1 = str1 & vbCrLf & "no ip directed-broadcast" & vbCrLf & "no fair - queue" & vbCrLf & "!" & vbCrLf & "!"

        str1 = str1 & vbCrLf & "ip classless" & vbCrLf & "no ip http server" & vbCrLf & "!" & vbCrLf & bannerval & vbCrLf & "!" & vbCrLf & "no scheduler allocate"
        Dim strlc1 As String
        Dim straux1 As String
        Dim strvty As String
        strlc1 = fetchlineconsolpass()
        straux1 = fetchauxpass()
        strvty = fetchvtypass()
        ' Each line password uses "nill" to mean unset. When a password is set, it is encrypted if
        ' the device has password encryption on, and "login" is added. When it is unset, only the
        ' line header is printed. Each check_passwordencryption_enabled call runs its own query.
        If strlc1 <> "nill" Then

            If check_passwordencryption_enabled() Then
                strlc1 = Encrypt(strlc1)
            End If
            str1 = str1 & vbCrLf & "line cons 0" & vbCrLf & "Password " & strlc1 & vbCrLf & "login"
        Else
            str1 = str1 & vbCrLf & "line cons 0"
        End If
        If straux1 <> "nill" Then


            If check_passwordencryption_enabled() Then
                straux1 = Encrypt(straux1)
            End If
            str1 = str1 & vbCrLf & "line aux 0" & vbCrLf & "Password " & straux1 & vbCrLf & "login"
        Else
            str1 = str1 & vbCrLf & "line aux 0"
        End If
        If strvty <> "nill" Then


            If check_passwordencryption_enabled() Then
                strvty = Encrypt(strvty)
            End If
            str1 = str1 & vbCrLf & "line vty 0 4 " & vbCrLf & "Password " & strvty & vbCrLf & "login"
        Else
            str1 = str1 & vbCrLf & "line vty 0 4"
        End If
        ' Each protocol helper returns "" when the device has no matching interfaces. That still
        ' adds an empty line here.
        str1 = str1 & vbCrLf & functoret_ripprotdet()
        str1 = str1 & vbCrLf & functoret_eigrpprotdet()
        str1 = str1 & vbCrLf & functoret_ospfprotdet()
        str1 = str1 & vbCrLf & functoret_AAAdet()
        str1 = str1 & vbCrLf & "End"
        buffer1 = str1 & vbCrLf
    End Sub

    ''' <summary>
    ''' Looks up the device number and then reads column 0 of the first tbl_passwd_limit row whose
    ''' ref equals it. That column is the encryption flag. The result is False when no row exists.
    ''' </summary>
    Private Function check_passwordencryption_enabled() As Boolean
        Dim checkifenabled As Boolean = False
        Dim rtdev As Integer

        rtdev = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        cmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & rtdev, con)
        dr = cmd.ExecuteReader()

        If dr.HasRows Then
            dr.Read()

            checkifenabled = dr(0)

        End If
        dr.Close()



        If checkifenabled Then
            check_passwordencryption_enabled = True
        Else
            check_passwordencryption_enabled = False
        End If
    End Function

    ''' <summary>
    ''' Reads the enable_password and secret_password cells for deviceused. A value of "nill"
    ''' suppresses its line. The secret line comes first and is always encrypted, whatever the
    ''' password-encryption setting; the enable password is shown as stored. For example, a secret
    ''' of "abc" with a password of "nill" gives only "enable secret &lt;Base64&gt;". A missing
    ''' device column leaves the value as "" rather than "nill", so its line is still produced.
    ''' </summary>
    Private Function fetchenandsecretpass() As String
        Dim encrypassval As String = ""
        Dim sectpassval As String = ""
        Dim da As OleDbDataAdapter
        Dim dt As New DataTable

        Dim intdtindex As Integer = 0

        Dim colnam As String = ""

        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'enable_password' ", con)

        da.Fill(dt)

        Dim strfinal As String = ""
        Dim col As DataColumn
        For Each ro As DataRow In dt.Rows
            For Each col In dt.Columns
                colnam = col.ColumnName
                If (StrComp(colnam, deviceused, vbTextCompare)) = 0 Then
                    encrypassval = ro(col)
                    Exit For
                End If
            Next col
            Exit For
        Next ro
        ' Clearing the rows lets the second Fill reuse the same table. The loop below then sees
        ' only the secret_password row and not the enable_password row.
        dt.Rows.Clear()
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password' ", con)

        da.Fill(dt)

        For Each ro As DataRow In dt.Rows
            For Each col In dt.Columns
                colnam = col.ColumnName
                If (StrComp(colnam, deviceused, vbTextCompare)) = 0 Then
                    sectpassval = ro(col)
                    Exit For
                End If
            Next col
            Exit For
        Next ro

        If sectpassval <> "nill" Then
            sectpassval = Encrypt(sectpassval)
            strfinal = "enable secret " & sectpassval
        End If

        If encrypassval <> "nill" Then
            If strfinal <> "" Then
                strfinal = strfinal & vbCrLf & "enable password " & encrypassval
            Else
                strfinal = "enable password " & encrypassval

            End If
        End If
        Return strfinal
    End Function

    ''' <summary>
    ''' Encrypts text with AES, using a key and IV that Rfc2898DeriveBytes derives from a constant
    ''' passphrase and salt. The same input therefore always gives the same output. The text is
    ''' encoded as UTF-16 (Encoding.Unicode), and the ciphertext is returned as Base64. With the
    ''' default CBC mode and PKCS7 padding, a 3-character password is 6 bytes, padded to one 16-byte
    ''' block, which gives 24 Base64 characters.
    ''' </summary>
    Private Function Encrypt(ByVal clearText As String) As String
        Dim EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
        Dim clearBytes As Byte() = Encoding.Unicode.GetBytes(clearText)
        Using encryptor As Aes = Aes.Create()
            Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H0, &H0, &H0, &H0, _
             &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
             &H0})
            ' The key takes the first 32 derived bytes (AES-256) and the IV takes the next 16 from
            ' the same stream. Swapping these two calls would change both values and every output.
            encryptor.Key = pdb.GetBytes(32)
            encryptor.IV = pdb.GetBytes(16)
            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(), CryptoStreamMode.Write)
                    cs.Write(clearBytes, 0, clearBytes.Length)
                    ' Closing the CryptoStream writes the final padded block into ms. Without it,
                    ' ToArray would miss the last block.
                    cs.Close()
                End Using
                clearText = Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
        Return clearText
    End Function


    ''' <summary>
    ''' Returns the 'banner' cell in the column matching deviceused, or "" when there is no row or
    ''' no matching column.
    ''' </summary>
    Private Function fetch_bannerdet() As String
        Dim da As OleDbDataAdapter
        Dim dt As New DataTable

        Dim ddel As String = ""
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)

        da.Fill(dt)
        Dim col As DataColumn
        For Each ro As DataRow In dt.Rows
            For Each col In dt.Columns

                If (StrComp(col.ColumnName, deviceused, vbTextCompare)) = 0 Then
                    ddel = ro(col)
                    Exit For
                End If

            Next col
            Exit For
        Next ro
        dt.Rows.Clear()

        Return ddel
    End Function

    ''' <summary>
    ''' Builds the AAA section from the first aaaservtbl row for the device. Column 1 is the on/off
    ''' flag; when it is False or no row exists, the result is "". Null text columns become "" and a
    ''' null privilege becomes 0. Each optional line appears only when its field is non-empty. For
    ''' example, the flag True, name "default" and everything else null gives "aaa new-model"
    ''' followed by "aaa authentication login default".
    ''' </summary>
    Private Function functoret_AAAdet() As String
        Dim rt As Integer
        Dim strarr As String = ""

        rt = functoret_devnumfrom_routdevtable(deviceused)

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & rt, con)
        dr = cmd.ExecuteReader()
        Dim serv_name As String, serv_routing As Boolean, serv_remote_user As String, serv_local_user As String, serv_tacacs_ip As String, serv_loc_pass As String, serv_loc_username As String
        Dim serv_priv_num As Integer

        If dr.HasRows Then
            dr.Read()

            serv_routing = dr(1)
            ' IIf evaluates both branches, which works here because reading a DBNull field does
            ' not throw. The string conversion happens only after IIf has picked a branch.
            serv_name = IIf(IsDBNull(dr(2)), "", dr(2))
            serv_remote_user = IIf(IsDBNull(dr(3)), "", dr(3))
            serv_tacacs_ip = IIf(IsDBNull(dr(4)), "", dr(4))
            serv_local_user = IIf(IsDBNull(dr(5)), "", dr(5))
            serv_loc_username = IIf(IsDBNull(dr(6)), "", dr(6))
            serv_loc_pass = IIf(IsDBNull(dr(7)), "", dr(7))
            serv_priv_num = IIf(IsDBNull(dr(8)), 0, dr(8))

            If (serv_routing) Then
                strarr = "aaa new-model"
                If serv_name <> "" Then
                    strarr = strarr & vbCrLf & "aaa authentication login " & serv_name
                End If
                If serv_remote_user <> "" Then
                    strarr = strarr & vbCrLf & "aaa authorization exec " & serv_remote_user
                End If

                If serv_tacacs_ip <> "" Then
                    strarr = strarr & vbCrLf & "tacacs server " & serv_tacacs_ip & " primary"
                End If
                If serv_loc_username <> "" Then
                    ' The username line depends only on the username. The password and privilege
                    ' print even when they were null, as "" and 0.
                    strarr = strarr & vbCrLf & "username " & serv_loc_username & " privilege " & serv_priv_num & " password " & serv_loc_pass
                End If

            End If

        Else
            strarr = ""

        End If
        dr.Close()
        Return strarr


    End Function

    Private Function functoret_ripprotdet() As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim drr1 As OleDbDataReader
        Dim strfnal As String = ""

        Dim ipadd As String
        Dim sub_mask As String
        Dim ipsubfin As String

        cmd = New OleDbCommand("select nw_protocol from " & riptbl & " inner join " _
                                & rdevtble & " ON [" & rdevtble & "].[dev_no]= [" & _
                                riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[nw_protocol]='r'", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))

        dr = cmd.ExecuteReader()

        ' tempar is declared outside the loop. A row whose address does not split into four parts
        ' therefore reuses the previous row's octets, or prints empty octets if it is the first
        ' row.
        Dim tempar(3) As String
        If dr.HasRows Then

            dr.Read()
            ' The first reader is closed before the second command runs on the same connection.
            dr.Close()
            strfnal = "router rip" & vbCrLf

            cmd = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            drr1 = cmd.ExecuteReader()
            While drr1.Read()

                ipadd = CStr(drr1(0))
                sub_mask = CStr(drr1(1))
                Dim s1() As String
                Dim m1() As String
                s1 = Split(ipadd, ".")
                m1 = Split(sub_mask, ".")
                If UBound(s1) = 3 Then
                    Dim intm As Integer = UBound(s1)
                    Dim ijm As Integer
                    For ijm = 0 To intm
                        tempar(ijm) = CStr(s1(ijm) And m1(ijm))
                    Next ijm
                End If
                ipsubfin = tempar(0) & "." & tempar(1) & "." & tempar(2) & "." & tempar(3)
                strfnal = strfnal & "network " & ipsubfin & vbCrLf
            End While

            drr1.Close()

        End If
        dr.Close()
        Return strfnal
    End Function


    ''' <summary>
    ''' Works like the RIP helper but reads eiiptbl and eidevtble rows tagged 'e'. The AS number
    ''' comes from eigrp_asnum, keyed by the device's column 0 in rdevtble. If the device is not in
    ''' rdevtble, rt stays 0.
    ''' </summary>
    Private Function functoret_eigrpprotdet() As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim drr1 As OleDbDataReader
        Dim strfnal As String = ""
        Dim ipadd As String
        Dim sub_mask As String
        Dim ipsubfin As String
        Dim rt As Integer
        Dim tempar(3) As String

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            rt = dr(0)
        End If
        dr.Close()
        cmd = New OleDbCommand("select nw_protocol from " & eiiptbl & " inner join " _
                                & eidevtble & " ON [" & eidevtble & "].[dev_no]= [" & _
                                eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name]= ? and [" & eiiptbl & "].[nw_protocol]='e'", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()

        If dr.HasRows Then

            dr.Read()
            dr.Close()
            'instead of OSPF 1 fetch the eigrp as number
            Dim asnum As Integer = functoret_eiasnum(rt)
            strfnal = "router eigrp " & asnum & vbCrLf

            cmd = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            drr1 = cmd.ExecuteReader()
            While drr1.Read()

                ipadd = CStr(drr1(0))
                sub_mask = CStr(drr1(1))
                Dim s1() As String
                Dim m1() As String
                s1 = Split(ipadd, ".")
                m1 = Split(sub_mask, ".")
                If UBound(s1) = 3 Then
                    Dim intm As Integer = UBound(s1)
                    Dim ijm As Integer
                    For ijm = 0 To intm
                        tempar(ijm) = CStr(s1(ijm) And m1(ijm))
                    Next ijm
                End If
                ipsubfin = tempar(0) & "." & tempar(1) & "." & tempar(2) & "." & tempar(3)
                strfnal = strfnal & "network " & ipsubfin & vbCrLf
            End While

            drr1.Close()

        End If
        dr.Close()
        Return strfnal
    End Function

    ''' <summary>
    ''' Returns column 1 of the first eigrp_asnum row for the device number. It returns 0 when no
    ''' row exists, because the Integer keeps its default value.
    ''' </summary>
    Private Function functoret_eiasnum(ByVal rsdevid As Integer) As Integer
        Dim as_num As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        cmd = New OleDbCommand("select * from eigrp_asnum where dev_no=" & rsdevid, con)
        dr = cmd.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            as_num = dr(1)
        End If
        dr.Close()
        Return as_num

    End Function

    Private Function functoret_ospfprotdet() As String
        Dim strfinal As String = ""
        Dim strwild As String

        Dim ipadd As String
        Dim sub_mask As String
        Dim ipsubfin As String
        Dim tempar(3) As String
        Dim tempar1(3) As String

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader


        cmd = New OleDbCommand("select nw_protocol from " & osiptbl & " inner join " _
                               & osdevtble & " ON [" & osdevtble & "].[dev_no]= [" & _
                               osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[nw_protocol]='o'", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))

        dr = cmd.ExecuteReader()

        If dr.HasRows Then
            'Read first pass of the nework and protocol ospf interface
            'this should not repeated
            dr.Read()

            ' The process number is always 1 and is not read from the database.
            strfinal = "router OSPF 1" & vbCrLf

            cmd = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask],[" & osiptbl & "].[int_area_num] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim drr1 As OleDbDataReader = cmd.ExecuteReader()

            While drr1.Read()

                ipadd = CStr(drr1(0))
                sub_mask = CStr(drr1(1))
                Dim s1() As String
                Dim m1() As String
                s1 = Split(ipadd, ".")
                m1 = Split(sub_mask, ".")
                If UBound(s1) = 3 Then
                    Dim intm As Integer = UBound(s1)
                    Dim ijm As Integer
                    For ijm = 0 To intm
                        tempar(ijm) = CStr(s1(ijm) And m1(ijm))
                    Next ijm
                End If
                ' The wildcard is computed only when the mask has four octets. Otherwise tempar1
                ' keeps the previous row's values, or stays empty.
                If UBound(m1) = 3 Then
                    Dim intm As Integer = UBound(m1)
                    Dim ijm As Integer
                    For ijm = 0 To intm
                        tempar1(ijm) = CStr(255 - m1(ijm))
                    Next ijm
                End If
                ipsubfin = tempar(0) & "." & tempar(1) & "." & tempar(2) & "." & tempar(3)
                strwild = tempar1(0) & "." & tempar1(1) & "." & tempar1(2) & "." & tempar1(3)
                strfinal = strfinal & "network " & ipsubfin & " " & strwild & " area " & drr1(2) & vbCrLf
            End While

            drr1.Close()
        End If
        dr.Close()
        Return strfinal
    End Function


    ''' <summary>
    ''' Returns the 'lineconsole_pass' cell for deviceused, which may be "nill" for unset. It
    ''' returns "" when there is no row or no matching column.
    ''' </summary>
    Private Function fetchlineconsolpass() As String

        Dim da As OleDbDataAdapter
        Dim dt As New DataTable
        Dim dddfnal As String = ""
        Dim strnam As String = ""
        Dim intind As Integer = 0

        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'lineconsole_pass' ", con)

        da.Fill(dt)
        Dim col As DataColumn
        For Each ro As DataRow In dt.Rows
            For Each col In dt.Columns
                strnam = col.ColumnName

                If (StrComp(strnam, deviceused, vbTextCompare)) = 0 Then
                    dddfnal = ro(col)
                    Exit For
                End If
            Next col
            Exit For
        Next ro

        Return dddfnal
    End Function

    ''' <summary>
    ''' Returns the 'lineaux_pass' cell for deviceused, using the same first-row, case-insensitive
    ''' column match. It returns "" when nothing matches.
    ''' </summary>
    Private Function fetchauxpass() As String

        Dim da As OleDbDataAdapter
        Dim dt As New DataTable
        Dim dddfnal As String = ""
        Dim strnam As String = ""
        Dim intind As Integer = 0

        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'lineaux_pass' ", con)

        da.Fill(dt)
        Dim col As DataColumn
        For Each ro As DataRow In dt.Rows
            For Each col In dt.Columns
                strnam = col.ColumnName

                If (StrComp(strnam, deviceused, vbTextCompare)) = 0 Then
                    dddfnal = ro(col)
                    Exit For
                End If
            Next col
            Exit For
        Next ro
        Return dddfnal
    End Function

End Module
