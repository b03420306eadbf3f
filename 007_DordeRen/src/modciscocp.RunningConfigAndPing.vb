' Builds simulated router and switch configuration listings from database tables, stores each
' device's listing as its startup-config, switches the current device by a typed session id or
' hostname, and answers ping commands with fixed text. Settings live in the table named by
' rvblestble: each row is keyed by Config_Variable and each column is named after a device. Most
' readers take the value from the column that matches deviceused, so callers choose a device by
' setting that module variable first. fetch_runningconfigdetails walks every device, swaps
' deviceused briefly to build each listing, and then writes it back. The ping path splits
' query_rec, chooses a hostname branch or an address branch, and leaves its result in response.
Imports System.Data.OleDb
Imports System.Threading
Imports System.Text
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.Cryptography


Partial Module modciscocp

    ''' <summary>
    ''' Builds the router listing for the current device. device supplies the hostname text, and
    ''' deviceused selects the column that the fetch helpers read. Interface, routing protocol and
    ''' AAA text come from the functoret_* helpers. The line-password blocks and protocol sections
    ''' are appended after the "End" line, in a fixed order.
    ''' </summary>
    Private Function fetch_router_runningconfigdetails() As String

        Dim strruncfgdet As String
        Dim strenandsecpassword As String
        Dim strconsolpassword As String
        Dim strauxpassword As String
        Dim strvtypassword As String
        Dim strtemp As String = ""
        Dim stripintdet As String = ""
        Dim strbannerdet As String
        Dim farrtemp(3) As String

        stripintdet = functoret_ipintdet()
        strbannerdet = fetch_bannerdet()
        ' A banner is written only when one is set. Both empty and "Unassigned" drop it, which
        ' leaves a blank line between the "!" markers. Example: a stored "Welcome" becomes "banner
        ' motd # Welcome #".
        If strbannerdet <> "" And strbannerdet <> "Unassigned" Then
            strbannerdet = "banner motd # " + strbannerdet + " #"
        Else
            strbannerdet = ""
        End If
        ' Returns no enable line, one, or two. An empty result still leaves its line break in the
        ' text.
        strenandsecpassword = fetchenandsecretpass()

        strtemp = "Building configuration..." + vbNewLine + "Current configuration:" + vbNewLine + "!" + vbNewLine + " Version 12.0" + vbNewLine + "service timestamps debug uptime" + vbNewLine + "service timestamps log uptime" + vbNewLine + "no service password-encryption" + vbNewLine + "!" + vbNewLine + "hostname " + device + vbNewLine + "!" + vbNewLine + strenandsecpassword + vbNewLine + "!" + vbNewLine + "ip subnet - zero" + vbNewLine + "!" + vbNewLine + "!"
        strtemp += vbNewLine + stripintdet
        strtemp += vbNewLine + "no ip directed-broadcast"
        strtemp += vbNewLine + "no fair - queue" + vbNewLine + "!" + vbNewLine + "!"
        strtemp += vbNewLine + "ip classless" + vbNewLine + "no ip http server" + vbNewLine + "!" + vbNewLine + strbannerdet + vbNewLine + "!"
        strtemp += vbNewLine + "no scheduler allocate" + vbNewLine + "End"
        ' Each line password uses "nill" to mean that none is set. In that case only the bare line
        ' header is written; otherwise the header is followed by a Password line and a login line.
        strconsolpassword = fetchlineconsolpass()
        strauxpassword = fetchauxpass()
        strvtypassword = fetchvtypass()
        If strconsolpassword <> "nill" Then
            strtemp += vbNewLine + "line cons 0" + vbNewLine + "Password " + strconsolpassword + vbNewLine + "login"
        Else
            strtemp += vbNewLine + "line cons 0"
        End If
        If strauxpassword <> "nill" Then
            strtemp += vbNewLine + "line aux 0" + vbNewLine + "Password " + strauxpassword + vbNewLine + "login"
        Else
            strtemp += vbNewLine + "line aux 0"
        End If
        If strvtypassword <> "nill" Then
            strtemp += vbNewLine + "line vty 0 4 " + vbNewLine + "Password " + strvtypassword + vbNewLine + "login"
        Else
            strtemp += vbNewLine + "line vty 0 4"
        End If
        ' Protocol and AAA sections follow in a fixed order, each after a line break, even when a
        ' helper returns an empty string.
        strtemp += vbNewLine + functoret_ripprotdet()
        strtemp += vbNewLine + functoret_eigrpprotdet()
        strtemp += vbNewLine + functoret_ospfprotdet()
        strtemp += vbNewLine + functoret_AAAdet()
        strruncfgdet = strtemp
        Return (strruncfgdet)
    End Function


    ''' <summary>
    ''' Produces "enable secret" with an encrypted value, followed by "enable password". Either one
    ''' is left out when its stored value is "nill".
    ''' </summary>
    Private Function fetchenandsecretpass() As String

        Dim strburstrdet As String
        Dim strenapass As String = "", strsecret As String = ""
        Dim strencsecpass As String = ""
        Dim burstrdet_datatbl As New DataTable
        Dim var_value As String = ""

        ' Each setting is one row. The device's value sits in the column named after it, and the
        ' name is matched against deviceused without regard to case.
        Dim burstrdet_adp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'enable_password' ", con)
        burstrdet_adp.Fill(burstrdet_datatbl)

        For Each r As DataRow In burstrdet_datatbl.Rows
            For Each c As DataColumn In burstrdet_datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strenapass = r(c)
                    Exit For
                End If
            Next
            ' Only the first returned row is examined. If no row comes back or no column matches,
            ' the value stays empty.
            Exit For
        Next
        ' Clearing the rows keeps the columns, so the second Fill reuses the same schema for the
        ' secret row.
        burstrdet_datatbl.Rows.Clear()
        Dim burstrdet_adp1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password' ", con)
        burstrdet_adp1.Fill(burstrdet_datatbl)

        For Each r As DataRow In burstrdet_datatbl.Rows
            For Each c As DataColumn In burstrdet_datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strsecret = r(c)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' An unfound secret is empty, not "nill", so it still goes through Encrypt and yields an
        ' enable secret line. Example: secret "nill" and password "abc" give only "enable password
        ' abc". When both are set, the secret line comes first, then a line break, then the
        ' password line.
        If strsecret <> "nill" Then
            strencsecpass = Encrypt(strsecret)
            var_value = "enable secret " + strencsecpass
        End If
        If strenapass <> "nill" Then
            If var_value <> "" Then
                var_value &= vbNewLine + "enable password " + strenapass
            Else
                var_value = "enable password " + strenapass
            End If
        End If
        fetchenandsecretpass = (var_value)

    End Function

    ''' <summary>
    ''' Derives key and IV from a constant password and salt, so the same clear text always encrypts
    ''' to the same Base64 text and the output can be compared across runs. Example: "calranex" is 10
    ''' UTF-16 bytes, padded to one 16-byte block, giving 24 Base64 characters; an 8-character
    ''' password fills 16 bytes exactly, so padding adds a whole block and the result is 44
    ''' characters.
    ''' </summary>
    Private Function Encrypt(ByVal clearText As String) As String
        ' Every key and IV are derived from this string, so changing it changes every output of
        ' Encrypt.
        Dim EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
        ' Unicode here means UTF-16 little-endian, two bytes per character; this sets the input
        ' lengths used in the size examples above.
        Dim clearBytes As Byte() = Encoding.Unicode.GetBytes(clearText)
        Using encryptor As Aes = Aes.Create()
            ' No iteration count is given, so the library default applies. Key and IV are then
            ' read one after the other from this single derivation stream.
            Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H0, &H0, &H0, &H0, _
             &H0, &H0, &H0, &H0, &H0, &H0, _
             &H0, &H0})

            ' A 32-byte key selects AES-256.
            encryptor.Key = pdb.GetBytes(32)
            ' Order matters here: the IV is the 16 bytes that follow the key in the stream, so
            ' swapping these two calls changes both values.
            encryptor.IV = pdb.GetBytes(16)
            Using ms As New IO.MemoryStream()
                ' Aes.Create defaults to CBC mode with PKCS7 padding, which is why the output is
                ' always a whole number of 16-byte blocks.
                Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(), CryptoStreamMode.Write)
                    cs.Write(clearBytes, 0, clearBytes.Length)
                    ' Close flushes the final padded block into ms. Reading ms before this point
                    ' would miss that block.
                    cs.Close()
                End Using
                ' ToArray still returns the buffer even though closing the CryptoStream has also
                ' closed the memory stream.
                clearText = Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
        Return clearText
    End Function
    ''' <summary>
    ''' Returns the raw stored banner for deviceused, or an empty string when no row or column
    ''' matches. Callers add the motd wrapper and treat "Unassigned" as unset.
    ''' </summary>
    Private Function fetch_bannerdet() As String

        Dim strburstrdet As String
        Dim strbanner As String = ""
        Dim burstrdet_datatbl As New DataTable
        Dim var_value As String = ""

        Dim burstrdet_adp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)
        burstrdet_adp.Fill(burstrdet_datatbl)

        For Each r As DataRow In burstrdet_datatbl.Rows
            For Each c As DataColumn In burstrdet_datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strbanner = r(c)
                    Exit For
                End If
            Next
            Exit For
        Next
        burstrdet_datatbl.Rows.Clear()

        fetch_bannerdet = (strbanner)

    End Function

    ''' <summary>
    ''' For each device row in rdevtble, builds a listing by device kind and stores it under that
    ''' device's column in the startup-config row. Routers get a listing assembled here from the
    ''' interface tables and line passwords. Switches use fetch_runningconfdet. Devices of any other
    ''' kind are skipped, and their stored value is left unchanged.
    ''' </summary>
    Public Sub fetch_runningconfigdetails()

        Dim ref_index As Integer
        Dim devname As String
        Dim devtype As String = ""
        Dim dev_usedindex As Integer
        Dim ipv6addr As String = ""
        Dim subnetmask As String = ""
        Dim farrtemp(3) As String
        Dim interface_ipadd, interface_ipsub, str_temptext, d, e, f As String
        Dim runcfgdet, str_temprefvarval, runcfgdet1 As String
        Dim str_temprefvar As String = ""
        Dim vty_pass As String = ""
        Dim aux_pass As String = ""
        Dim console_pass As String = ""
        Dim str_temp As String = ""
        Dim ipv4_address, ipv4_netmask As String
        Dim rstable_datatable As New DataTable


        Dim clstable_cmd As New OleDbCommand("select * from " & rdevtble, con)
        ' Further readers are opened inside this loop while this one stays open. Each inner reader
        ' is closed before the next device row is read.
        Dim clstable_rdr As OleDbDataReader = clstable_cmd.ExecuteReader()
        While clstable_rdr.Read()
            ' Column 0 is the device's reference, used to match IPv6 rows. Column 1 is its name,
            ' which also names its settings column.
            ref_index = clstable_rdr.GetValue(0)
            devname = clstable_rdr.GetValue(1)
            dev_usedindex = fetch_device_usedindex(devname)

            ' fetch_device_usedindex returns 0 for an unknown name, and that falls through to the
            ' empty kind.
            If dev_usedindex = 1 Then
                devtype = "Router"
            ElseIf dev_usedindex = 2 Then
                devtype = "Switch"
            Else
                devtype = ""
            End If
            ' This header is used only by routers. The switch branch uses fetch_runningconfdet's
            ' text in its place.
            runcfgdet = "Current Configuration: 500 bytes" + vbNewLine + "version 12.0" + vbNewLine + "service timestamps debug uptime" + vbNewLine + "service timestamps log uptime" + vbNewLine + "no service password-encryption" + vbNewLine + "!"


            If devtype = "Router" Then

                ' The columns below are read by position in the joined row. They therefore depend
                ' on the column order of int_device followed by int_det.
                Dim rst_cmd As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
                rst_cmd.Parameters.AddWithValue("?", devname)
                Dim rst_rdr1 As OleDbDataReader = rst_cmd.ExecuteReader()
                While rst_rdr1.Read()
                    ' interface_type is not a local variable, so the last interface name read
                    ' stays set after this method returns.
                    interface_type = rst_rdr1.Item(3)
                    ipv4_address = rst_rdr1.Item(4)
                    ipv4_netmask = rst_rdr1.Item(5)
                    farrtemp(1) = rst_rdr1.Item(9)
                    ' Takes the first IPv6 row for this interface and device, ignoring 'UA'
                    ' entries. When there is none, both fields read "Not Set".
                    Dim rstipv6_cmd As New OleDbCommand("select ip_fulladd,subnet_mask from IPV_Info where int_name=? and ref=? and ip_fulladd<>'UA'", con)
                    rstipv6_cmd.Parameters.AddWithValue("?", interface_type)
                    rstipv6_cmd.Parameters.AddWithValue("?", ref_index)
                    Dim rstipv6_rdr As OleDbDataReader = rstipv6_cmd.ExecuteReader()
                    If rstipv6_rdr.HasRows Then
                        rstipv6_rdr.Read()
                        ipv6addr = rstipv6_rdr.Item(0)
                        subnetmask = rstipv6_rdr.Item(1)
                    Else
                        ipv6addr = "Not Set"
                        subnetmask = "Not Set"
                    End If
                    rstipv6_rdr.Close()
                    ' Each interface block repeats the hostname line before its details. Example:
                    ' an interface with no IPv6 row gives lines for hostname, interface, ip
                    ' address and mask address, then two "Not Set" lines, then description.
                    str_temprefvar = vbNewLine + "hostname " + devname + vbNewLine + "interface " + interface_type + vbNewLine + "ip address " + ipv4_address + vbNewLine + "mask address " + ipv4_netmask + vbNewLine + "ipv6 address " + ipv6addr + vbNewLine + "ipv6 mask address " + subnetmask + vbNewLine + "description " + farrtemp(1)
                    runcfgdet = runcfgdet + vbNewLine + str_temprefvar
                End While
                rst_rdr1.Close()

                ' The line passwords are read from this device's column, not deviceused's.
                Dim curdevused As String = deviceused
                deviceused = devname
                console_pass = fetchlineconsolpass()
                aux_pass = fetchauxpass()
                vty_pass = fetchvtypass()
                ' Restored straight away, so the caller's current device is unchanged when this
                ' loop moves to the next row.
                deviceused = curdevused
                str_temp = ""
                If console_pass <> "nill" Then
                    str_temp = str_temp + vbNewLine + "line cons 0" + vbNewLine + "Password " + console_pass + vbNewLine + "login"
                Else
                    str_temp = str_temp + vbNewLine + "line cons 0"
                End If
                If aux_pass <> "nill" Then
                    str_temp = str_temp + vbNewLine + "line aux 0" + vbNewLine + "Password " + aux_pass + vbNewLine + "login"
                Else
                    str_temp = str_temp + vbNewLine + "line aux 0"
                End If
                If vty_pass <> "nill" Then
                    str_temp = str_temp + vbNewLine + "line vty 0 4 " + vbNewLine + "Password " + vty_pass + vbNewLine + "login"
                Else
                    str_temp = str_temp + vbNewLine + "line vty 0 4"
                End If
                runcfgdet = runcfgdet + str_temp

                ' The table only confirms that a column named after the device exists; the UPDATE
                ' then writes to that column by name. A device with no matching column is not
                ' written.
                Dim rstable_adp As New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'startup-config' ", con)
                rstable_adp.Fill(rstable_datatable)
                For Each r As DataRow In rstable_datatable.Rows
                    For Each c As DataColumn In rstable_datatable.Columns
                        If StrComp(c.ColumnName, devname, CompareMethod.Text) = 0 Then
                            ' The listing is bound as a parameter, while the column name is placed
                            ' into the SQL text.
                            Dim rstable_cmd As New OleDbCommand("UPDATE " + rvblestble + " SET " + devname + " = ? where Config_Variable = 'startup-config' ", con)
                            rstable_cmd.Parameters.Add("?", OleDbType.LongVarWChar).Value = runcfgdet
                            rstable_cmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next

            ElseIf devtype = "Switch" Then
                ' The switch's settings are read from this device's column, not deviceused's.
                Dim curdevused As String = deviceused
                deviceused = devname
                ' fetch_runningconfdet reads every setting from the deviceused column, so the swap
                ' above is what makes it describe this switch.
                str_temprefvar = fetch_runningconfdet()
                deviceused = curdevused
                Dim rstable_adp As New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'startup-config' ", con)
                rstable_adp.Fill(rstable_datatable)
                For Each r As DataRow In rstable_datatable.Rows
                    For Each c As DataColumn In rstable_datatable.Columns
                        If StrComp(c.ColumnName, devname, CompareMethod.Text) = 0 Then
                            Dim rstable_cmd As New OleDbCommand("UPDATE " + rvblestble + " SET " + devname + " = ? where Config_Variable = 'startup-config' ", con)
                            rstable_cmd.Parameters.Add("?", OleDbType.LongVarWChar).Value = str_temprefvar
                            rstable_cmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next
            End If
        End While
        clstable_rdr.Close()
    End Sub

    ''' <summary>
    ''' Returns the first column of the device row with this name. dev_index starts at the Integer
    ''' default, so the result is 0 when no such row exists. The caller treats 1 as a router and 2
    ''' as a switch.
    ''' </summary>
    Private Function fetch_device_usedindex(ByVal rsdevname As String) As Integer
        Dim rsdevuseind_cmd As New OleDbCommand("select * from device where Device_Name = ?", con)
        rsdevuseind_cmd.Parameters.AddWithValue("?", rsdevname)
        Dim rsdev_rdr As OleDbDataReader = rsdevuseind_cmd.ExecuteReader()
        Dim dev_index As Integer
        If rsdev_rdr.HasRows Then
            rsdev_rdr.Read()
            dev_index = rsdev_rdr.Item(0)
        End If
        rsdev_rdr.Close()
        Return (dev_index)
    End Function

    ''' <summary>
    ''' Builds a switch listing for deviceused. It starts with a header holding the hostname and
    ''' enable lines, then twelve FastEthernet0 interfaces, then Vlan 1 carrying the FastEthernet1
    ''' address, mask and shutdown state. Console and vty text are inserted exactly as the helpers
    ''' return them; the aux line is always bare.
    ''' </summary>
    Private Function fetch_runningconfdet() As String

        Dim host_name As String = "", enable_pass As String = "", ip_address As String = "", ip_netmask As String = "", interface_state As String = "", interface_des As String = "", inter_switchport As String = ""
        Dim strruncfgdet As String = "", strruncfgdet1 As String = "", strruncfgdet2 As String = "", strruncfgdet3 As String = "", strruncfgdet4 As String = ""
        Dim i As Integer
        Dim datatbl As New DataTable
        Dim sw_interface As String = ""
        Dim str_temptext As String = ""
        Dim banner_det, defgateway As String

        banner_det = fetch_bannerdet()
        defgateway = fetch_defgatewaydet()
        Dim console_pass As String = fetchlineconsolpass1()
        Dim vty_pass As String = fetch_linevtypass()
        enable_pass = fetchenandsecretpass()

        If banner_det <> "" And banner_det <> "Unassigned" Then
            banner_det = "banner motd # " + banner_det + " #"
        Else
            banner_det = ""
        End If

        ' Example: a stored gateway G becomes "ip default-gateway G". Empty or "Unassigned" leaves
        ' a blank line in its place.
        If defgateway <> "" And defgateway <> "Unassigned" Then
            defgateway = "ip default-gateway " + defgateway
        Else
            defgateway = ""
        End If

        ' Uses the same lookup as the other settings: first row only, with the column matched to
        ' deviceused without regard to case. A missing value leaves the field empty.
        Dim det_adp As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'hostname' ", con)
        det_adp.Fill(datatbl)

        For Each r As DataRow In datatbl.Rows
            For Each c As DataColumn In datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    host_name = r(c)
                    Exit For
                End If
            Next
            Exit For
        Next
        datatbl.Rows.Clear()
        Dim det_adp1 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        det_adp1.Fill(datatbl)

        For Each r As DataRow In datatbl.Rows
            For Each c As DataColumn In datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    ip_address = r(c)
                    Exit For
                End If
            Next
            Exit For
        Next
        datatbl.Rows.Clear()

        Dim det_adp2 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        det_adp2.Fill(datatbl)

        For Each r As DataRow In datatbl.Rows
            For Each c As DataColumn In datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    ip_netmask = r(c)
                    Exit For
                End If
            Next
            Exit For
        Next
        datatbl.Rows.Clear()

        ' The stored shutdown value is inserted verbatim as its own line under Vlan 1.
        Dim det_adp3 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'FastEthernet1_shutdown' ", con)
        det_adp3.Fill(datatbl)

        For Each r As DataRow In datatbl.Rows
            For Each c As DataColumn In datatbl.Columns
                If StrComp(c.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    interface_state = r(c)
                    Exit For
                End If
            Next
            Exit For
        Next

        ' Here the "HostName" label and its value are on separate lines, unlike the router
        ' listing.
        strruncfgdet = "Building configuration..." + vbNewLine + "Current configuration:" + vbNewLine + "!" + vbNewLine + "Version 12.1" + vbNewLine + "no service pad" + vbNewLine + "service timestamps debug uptime" + vbNewLine + "service timestamps log uptime" + vbNewLine + "no service password-encryption!" + vbNewLine + "HostName" + vbNewLine + host_name + vbNewLine + "!" + vbNewLine + enable_pass + vbNewLine + "!" + vbNewLine + "ip subnet - zero" + vbNewLine + "!" + vbNewLine + "spanning-tree extend system-id" + vbNewLine + "!" + vbNewLine + "!" + vbNewLine + "spanning-tree extend system-id" + vbNewLine + "!" + vbNewLine + "!" + vbNewLine

        ' Ports are numbered 1 through 12, and each gets its switchport text from
        ' fetch_switchportdet. Example: i = 3 gives "interface FastEthernet0/3", "no ip address",
        ' the port text and "!".
        For i = 1 To 12
            str_temptext = fetch_switchportdet(i)
            sw_interface = "interface FastEthernet0/" & i & vbNewLine + "no ip address" + vbNewLine + str_temptext + vbNewLine + "!" + vbNewLine
            strruncfgdet1 += sw_interface
        Next

        ' The Vlan 1 block takes its address and mask from the FastEthernet1 settings, and also
        ' carries the gateway, banner and line sections before the closing "end".
        strruncfgdet2 = "interface Vlan 1" + vbNewLine + "ip address" + vbNewLine + ip_address + vbNewLine + "mask address" + vbNewLine + ip_netmask + vbNewLine + "no ip route-cache" + vbNewLine + interface_state + vbNewLine + "!" + vbNewLine + defgateway + vbNewLine + "ip classless" + vbNewLine + "no ip http server" + vbNewLine + banner_det + vbNewLine + "!" + vbNewLine + "!" + vbNewLine + console_pass + vbNewLine + "line aux 0" + vbNewLine + vty_pass + vbNewLine + "!" + vbNewLine + "no scheduler allocate" + vbNewLine + "end"
        strruncfgdet1 = strruncfgdet1 + vbNewLine + strruncfgdet2
        strruncfgdet = strruncfgdet + vbNewLine + strruncfgdet1
        fetch_runningconfdet = (strruncfgdet)
    End Function

    ''' <summary>
    ''' Looks for the typed word among the device columns of the session-id and hostname rows. On a
    ''' match, it makes that column's device current, looks up its kind, and sets response and
    ''' prompt.
    ''' </summary>
    Private Sub Resume_Telnet()

        Dim ch_usr_cmd As New OleDbCommand
        Dim rdr_resume As OleDbDataReader
        Dim i, j, varfldcount As Integer
        Dim ch_arrav() As String
        varfldcount = 0

        ' Split with no delimiter breaks on spaces. The second word is the value to look for, so
        ' query_rec must hold at least two words.
        ch_arrav = Split(query_rec)
        ' Both the session-id row and the hostname row are scanned, so the typed word can match
        ' either one.
        Dim var_cmd As New OleDbCommand("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
        rdr_resume = var_cmd.ExecuteReader()
        varfldcount = rdr_resume.FieldCount

        ' In routervariables every column after Config_Variable is a device. The other table is
        ' checked only at even positions; example: seven fields give j = 2, 4 and 6.
        If rvblestble = "routervariables" Then

            While rdr_resume.Read()
                For i = 1 To varfldcount - 1
                    If rdr_resume(i) = ch_arrav(1) Then

                        Dim var_cmd1 As New OleDbCommand("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        Dim rdr_config_lamp As OleDbDataReader = var_cmd1.ExecuteReader()
                        Do While rdr_config_lamp.Read()
                            If rdr_config_lamp.Item(0) = "hostname" Then
                                rdr_config_lamp.Close()
                                Exit Do
                            End If
                        Loop
                        rdr_config_lamp.Close()

                        Dim var_cmd2 As New OleDbCommand("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        rdr_config_lamp = var_cmd2.ExecuteReader()
                        rdr_config_lamp.Read()
                        ' The first row of a fresh reader supplies the matched column's name,
                        ' which becomes deviceused, and its cell in that row, which becomes
                        ' device.
                        deviceused = rdr_config_lamp.GetName(i)
                        device = rdr_config_lamp.Item(i)
                        rdr_config_lamp.Close()

                        Dim dev_cmd As New OleDbCommand("select * from device where Device_Name = ?", con)
                        dev_cmd.Parameters.AddWithValue("?", deviceused)
                        rdr_config_lamp = dev_cmd.ExecuteReader()
                        If rdr_config_lamp.HasRows Then
                            rdr_config_lamp.Read()
                            ' dev_used_ind keeps its previous value if the device table has no row
                            ' for this name.
                            dev_used_ind = rdr_config_lamp.Item(0)
                        End If
                        rdr_config_lamp.Close()
                        response = "nill"
                        prompt = ">"
                        ' The jump leaves both loops at the first match, so later columns and rows
                        ' are not checked. Execution then passes End If and closes the reader.
                        GoTo last_part
                    End If
                Next
            End While

last_part:
        Else
            While rdr_resume.Read()
                For j = 2 To varfldcount - 1 Step 2
                    If rdr_resume(j) = ch_arrav(1) Then

                        Dim var_cmd1 As New OleDbCommand("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        Dim rdr_config_lamp As OleDbDataReader = var_cmd1.ExecuteReader()
                        Do While rdr_config_lamp.Read()
                            If rdr_config_lamp.Item(0) = "hostname" Then
                                rdr_config_lamp.Close()
                                Exit Do
                            End If
                        Loop
                        rdr_config_lamp.Close()

                        Dim var_cmd2 As New OleDbCommand("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        rdr_config_lamp = var_cmd2.ExecuteReader()
                        rdr_config_lamp.Read()
                        deviceused = rdr_config_lamp.GetName(j)
                        device = rdr_config_lamp.Item(j)
                        rdr_config_lamp.Close()

                        Dim dev_cmd As New OleDbCommand("select * from device where Device_Name = ?", con)
                        dev_cmd.Parameters.AddWithValue("?", deviceused)
                        rdr_config_lamp = dev_cmd.ExecuteReader()
                        If rdr_config_lamp.HasRows Then
                            rdr_config_lamp.Read()
                            dev_used_ind = rdr_config_lamp.Item(0)
                        End If
                        rdr_config_lamp.Close()
                        response = "nill"
                        prompt = ">"
                        ' As in the other branch, the first match ends the scan and control goes
                        ' straight to closing the reader.
                        GoTo last_part1
                    End If
                Next
            End While
        End If

last_part1:
        rdr_resume.Close()

    End Sub

    ''' <summary>
    ''' Reads the ping target from the second word of query_rec. A target without a dot is resolved
    ''' as a hostname and routed by its device id; a dotted target takes the address path.
    ''' </summary>
    Private Sub checkforping()

        Dim varconvstring As String
        Dim varconvstring1 As String
        Dim varconvlong As Integer
        Dim carrconv1() As String

        carrconv1 = Split(query_rec)
        varconvstring = carrconv1(1)
        varconvstring1 = carrconv1(1)

        varconvlong = InStr(varconvstring, ".")
        pvt_net_dev = deviceused
        source_ip = ""
        source_ip = ""
        ' Only devices whose index is not 1 get a source address. For index 1, source_ip stays
        ' empty.
        If dev_used_ind <> 1 Then
            source_ip = get_source_ip()
        End If

        If varconvlong = 0 Then
            ' The resolved name chooses the branch through fetch_deviceid. Both the resolved name
            ' and the typed word are passed on.
            varconvstring1 = hostname_resolve(varconvstring1)
            ping_success = False

            If fetch_deviceid(varconvstring1) = 2 Then
                condforping_when_devindistwo_fordotfindzero(varconvstring1, carrconv1(1))
            Else

                condforping_when_devindisnottwo_fordotfindzero(varconvstring1, carrconv1(1))
            End If
        Else
            condforping_when_ipaddresstyped(varconvstring)
        End If
    End Sub


    ''' <summary>
    ''' For devices other than index 1, tries each device from mast_rout_lookup as the start point
    ''' and stops at the first successful route_ping. Index 1 is handed to the router variant.
    ''' </summary>
    Private Sub condforping_when_ipaddresstyped(ByVal ip_add As String)
        Dim carr_mastdev(0) As String
        Dim carrmast_lpdev(0) As String
        Dim i, j As Integer
        Dim vvar_pcip As String = ""

        If dev_used_ind <> 1 Then
            ' Results are used from index 1 upward. An array whose upper bound is 0 therefore
            ' means no start device, so no ping is tried and the result is unreachable.
            carr_mastdev = mast_rout_lookup()
            ping_success = False
            vvar_pcip = ip_add
            If UBound(carr_mastdev) > 0 Then
                For j = 1 To UBound(carr_mastdev)
                    src_dev = carr_mastdev(j)
                    start_dev = carr_mastdev(j)
                    ' The typed address is restored on each pass because the inner loop overwrites
                    ' ip_add with lookup results.
                    ip_add = vvar_pcip
                    des_ip1 = ip_add
                    ' When mast_lookup returns entries beyond index 0, each one is tried in turn
                    ' until route_ping succeeds. Otherwise the typed address itself is pinged.
                    carrmast_lpdev = mast_lookup(ip_add)
                    If UBound(carrmast_lpdev) > 0 Then
                        For i = 1 To UBound(carrmast_lpdev)
                            ip_add = carrmast_lpdev(i)
                            ping_success = route_ping(ip_add)
                            If ping_success Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_ping(ip_add)
                    End If
                    If ping_success Then
                        Exit For
                    End If
                Next
            End If
            If ping_success = False Then
                ' On failure, the message names the last address tried, which can be a looked-up
                ' one rather than the typed one. The success text always quotes the typed address.
                response = "Trying " + ip_add + vbNewLine + "% Destination unreachable; gateway or host down"
            Else
                response = vbNewLine + "Type escape sequence to abort." + vbNewLine + "Sending 5,100-byte ICMP Echos to  " + vvar_pcip + " ," + vbNewLine + "Timeout is 2 seconds:" + vbNewLine + " !!!!! " + vbNewLine + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
            End If
            src_dev = ""
            start_dev = ""
        Else
            condforping_whenipaddresstyped_forrouter(ip_add)
        End If
    End Sub

    ''' <summary>
    ''' Router variant: the current device itself is the start point, so mast_rout_lookup is not
    ''' consulted and only one start device is tried.
    ''' </summary>
    Private Sub condforping_whenipaddresstyped_forrouter(ByVal ip_add As String)
        Dim carrmast_lpdev(0) As String
        Dim des_ip As String
        Dim i As Integer

        src_dev = deviceused
        start_dev = deviceused
        src_dev = deviceused
        start_dev = deviceused
        ' des_ip keeps the typed address for the success message, since ip_add may be replaced by
        ' a lookup result.
        des_ip = ip_add
        carrmast_lpdev = mast_lookup(ip_add)
        If UBound(carrmast_lpdev) > 0 Then
            For i = 1 To UBound(carrmast_lpdev)
                ip_add = carrmast_lpdev(i)
                ping_success = route_ping(ip_add)
                If ping_success Then
                    Exit For
                End If
            Next
        Else
            ping_success = route_ping(ip_add)
        End If
        If ping_success = False Then
            response = "Trying " + ip_add + vbNewLine + "% Destination unreachable; gateway or host down"
        Else
            response = vbNewLine + "Type escape sequence to abort." + vbNewLine + "Sending 5,100-byte ICMP Echos to  " + des_ip + " ," + vbNewLine + "Timeout is 2 seconds:" + vbNewLine + " !!!!! " + vbNewLine + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        ' Both device markers are cleared once response is set, whether or not the ping succeeded.
        src_dev = ""
        start_dev = ""
    End Sub

End Module
