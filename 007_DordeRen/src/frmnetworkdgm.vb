' Shows a network diagram image beside a grid of interface addresses for the devices in the lab,
' read through the shared OLE DB connection `con` from tables whose names come from shared
' variables (`riptbl`, `rdevtble`, `rvblestble`). On load, the form restores its stored window
' placement and loads the picture. It then resolves the selected device from the HostName row and
' may import device coordinates from an export file into `netdgm_devcoord`. Next it splits the
' network description at '#' and fills the grid, first with non-switch interfaces and then with
' one vlan1 row per switch. A device chosen on the picture sets shared globals and closes the
' form, and FormClosing turns the two close flags into `gblnnetdgmclose`.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO

Public Class frmnetworkdgm
    ''' <summary>
    ''' `dev_sel` starts as a hostname value and is remapped to the device's column name in the
    ''' `rvblestble` HostName row; `dev_hostname` keeps the hostname read at load.
    ''' </summary>
    Dim dev_sel, dev_hostname As String
    ''' <summary>
    ''' Set by the Close button and read and reset by FormClosing.
    ''' </summary>
    Dim blncloseclk As Boolean = False
    ''' <summary>
    ''' Set when a device is picked on the diagram and read and reset by FormClosing.
    ''' </summary>
    Dim blnselcloseclk As Boolean = False
    ''' <summary>
    ''' Filled by checkfornetdes: `strnetdes` gets the text before '#' and `strnetlabel` the text
    ''' after it.
    ''' </summary>
    Dim strnetlabel, strnetdes As String


    ''' <summary>
    ''' Maps the flags to `gblnnetdgmclose`. With neither flag set (for example, closing from the
    ''' title bar) it is True. After a device pick it is False, and after the Close button it is
    ''' True. Each matched branch clears its flag so the next close starts clean. If both flags are
    ''' True, no branch matches and the global is left as it was.
    ''' </summary>
    Private Sub frmnetdgm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If blnselcloseclk = False And blncloseclk = False Then
            gblnnetdgmclose = True
        ElseIf blnselcloseclk = True And blncloseclk = False Then
            blnselcloseclk = False
            gblnnetdgmclose = False
        ElseIf blnselcloseclk = False And blncloseclk = True Then
            blncloseclk = False
            gblnnetdgmclose = True
        End If
    End Sub

    ''' <summary>
    ''' Load order matters: `proctoload_defconf` sets `dev_sel` before anything else reads it. The
    ''' coordinate import runs before the grid is filled.
    ''' </summary>
    Private Sub frmnetdgm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '-------restoring the setting in WS header---------------------------------
        gblnnetdgmclose = False
        procto_restoreformsettings()
        Dim loc As Integer = InStrRev(ndgmpath, ".", -1, CompareMethod.Binary)
        ' Backslashes become forward slashes before PictureBox.Load, which accepts either a file
        ' path or a URL.
        picnetdgm.Load(Replace(ndgmpath, "\", "/"))
        ' Redraws the loaded picture into a new in-memory Bitmap, and that copy is what the
        ' control then shows.
        picnetdgm.Image = New Bitmap(picnetdgm.Image)

        proctoload_defconf()
        ' The export file is read only when `gblnopenexp` is False and a file path was given.
        If gblnopenexp = False Then
            If expfilepath <> "" Then
                fetchdevcoord_savetotable()
            End If
        End If
        strnetdes = net_des
        ' `strnetdes` already holds `net_des`, so when there is no '#' the description shows
        ' unchanged. With "Core#Net1" the text box shows "Core".
        checkfornetdes(strnetdes)
        txtNetDesc.Text = ""
        txtNetDesc.Text = strnetdes
        fetchdevice_detailsincommunity()

    End Sub
    ''' <summary>
    ''' Writes one grid row per `riptbl` record whose device index in the device table is not 2. `n`
    ''' counts the rows written and is passed on so that `fetch_ipaddress_forswitch` appends its
    ''' rows after them.
    ''' </summary>
    Private Sub fetchdevice_detailsincommunity()
        Dim dtrdetails As OleDbDataReader : Dim n As Integer = 0 : Dim dev_index As Integer : Dim int_name As String = "" : Dim Ip As String = "" : Dim hostname As String = "" : Dim dev_used As String = "" : Dim int_name1 As String

        Dim cmd3 As New OleDbCommand("select * from " & riptbl, con)
        dtrdetails = cmd3.ExecuteReader
        dgcommunityinfo.Rows.Clear()
        Dim flag As Integer
        While dtrdetails.Read

            ' Column 11 of `riptbl` holds the device reference, column 2 the interface name and
            ' column 3 the IP address.
            dev_index = dtrdetails(11)
            dev_used = fetch_devname(dev_index)

            flag = fetch_deviceusedindex(dev_used)
            ' Devices with index 2 are skipped here and listed later by
            ' `fetch_ipaddress_forswitch`.
            If flag = 2 Then
                Continue While
            End If
            Ip = dtrdetails(3)
            int_name = dtrdetails(2)
            int_name1 = int_name
            ' Only the grid shows the converted name; the raw `int_name` is kept for the Ethernet
            ' test and the DHCP lookup below.
            int_name1 = functocheck_waninterfaces(int_name1)


            hostname = fetchhostname(dev_index)

            dgcommunityinfo.Rows.Add()

            ' "UA" marks an unset address. For Ethernet interfaces a DHCP-assigned address is
            ' tried, and a "UA" from that lookup also shows as "Not Set". The "ETHERNET" test
            ' alone already matches "FastEthernet" names.
            If Ip = "UA" Then
                Ip = "Not Set"
                If InStr(UCase(int_name), "ETHERNET") > 0 Or InStr(UCase(int_name), "FASTETHERNET") > 0 Then
                    Ip = fnd_dhcp_add(int_name, dev_used)
                    If Ip = "UA" Then
                        Ip = "Not Set"
                    End If
                End If
            End If
            ' Grid columns are 0 = IP, 1 = interface and 2 = hostname; `n` is the row just added.
            dgcommunityinfo.Rows(n).Cells(0).Value = Ip
            dgcommunityinfo.Rows(n).Cells(1).Value = int_name1
            dgcommunityinfo.Rows(n).Cells(2).Value = hostname
            n = n + 1
        End While
        ' The reader is closed before `fetch_ipaddress_forswitch` opens a new reader on the same
        ' connection.
        dtrdetails.Close()
        fetch_ipaddress_forswitch(n)

    End Sub
    ''' <summary>
    ''' Re-reads `riptbl` and adds a row with interface "vlan1" and the device's FastEthernet1
    ''' address for each index-2 device. `i` continues from the caller's row count.
    ''' </summary>
    Private Sub fetch_ipaddress_forswitch(ByVal i As Integer)
        Dim cmd3 As New OleDbCommand("select * from " & riptbl, con)
        Dim dtrdetails As OleDbDataReader : Dim dev_index As Integer : Dim Ip As String = "" : Dim hostname As String = "" : Dim prevdevuse_index As Integer : Dim dev_used As String = "" : Dim int_name As String = ""
        dtrdetails = cmd3.ExecuteReader
        While dtrdetails.Read

            dev_index = dtrdetails(11)
            dev_used = fetch_devname(dev_index)

            Dim flag As Integer = fetch_deviceusedindex(dev_used)
            hostname = fetchhostname(dev_index)
            ' `prevdevuse_index` starts at 0 and changes only when a row is added, so consecutive
            ' records of one switch give one row. For switch indexes 5, 5, 7, 5 the rows are 5, 7,
            ' 5.
            If dev_index <> prevdevuse_index And flag = 2 Then
                dgcommunityinfo.Rows.Add()
                Ip = fetch_switchipaddress(dev_used)
                int_name = "vlan1"
                dgcommunityinfo.Rows(i).Cells(0).Value = Ip
                dgcommunityinfo.Rows(i).Cells(1).Value = int_name
                dgcommunityinfo.Rows(i).Cells(2).Value = hostname
                i = i + 1
                prevdevuse_index = dev_index
            End If
        End While
        dtrdetails.Close()
    End Sub
    ''' <summary>
    ''' `rvblestble` has one row per config variable and one column per device. This reads the
    ''' FastEthernet1_ip_address row at the column named like the device, matched
    ''' case-insensitively. "NA" becomes "Unassigned", and if no column matches the result is "".
    ''' </summary>
    Private Function fetch_switchipaddress(ByVal strdevused As String) As String
        Dim dt As New DataTable : Dim strip As String = ""
        Dim ad As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        ad.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, strdevused, vbTextCompare) = 0 Then
                    If row(col) = "NA" Then
                        strip = "Unassigned"
                        Exit For
                    End If
                    strip = row(col)
                    ' Exit For leaves only the column loop; if several rows match the variable,
                    ' the last one wins.
                    Exit For
                End If
            Next
        Next
        dt.Rows.Clear()
        fetch_switchipaddress = strip
    End Function
    ''' <summary>
    ''' Returns column 0 of the first device row with this Device_Name, or 0 when there is none. A
    ''' Nothing name is sent as "".
    ''' </summary>
    Private Function fetch_deviceusedindex(ByVal strdevused As String) As Integer
        Dim cmd As New OleDbCommand("select * from device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("?", If(strdevused, ""))
        Dim dtr As OleDbDataReader : Dim device_used_ind As Integer
        dtr = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            device_used_ind = dtr(0)
        End If
        dtr.Close()
        fetch_deviceusedindex = device_used_ind
    End Function
    ''' <summary>
    ''' Same lookup against `rdevtble.dev_name` using the shared `deviceused`; returns 0 when no row
    ''' matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim devindex As Integer
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim dtr As OleDbDataReader = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            devindex = dtr(0)
        End If
        dtr.Close()
        Return devindex
    End Function
    ''' <summary>
    ''' Works through the `strnetdes` and `strnetlabel` fields and always returns Nothing. Without
    ''' '#' neither field changes. "Lab#N1" gives "Lab" and "N1", and "#N1" gives "" and "N1".
    ''' </summary>
    Private Function checkfornetdes(ByVal strdes As String)
        checkfornetdes = Nothing
        Dim intpos As Integer
        intpos = InStr(strdes, "#")
        If intpos > 0 Then
            strnetdes = Mid(strdes, 1, intpos - 1)
            strnetlabel = Mid(strdes, intpos + 1)
        End If

    End Function
    ''' <summary>
    ''' Resolves `dev_sel` from the HostName row, then takes the index-2 branch or the
    ''' interface-table branch, in the same order as the combo box handler.
    ''' </summary>
    Private Sub proctoload_defconf()
        procto_find_devselanddevhostname() : filldevin_combobox() : Dim dev_index As Integer
        dev_index = functoret_deviceindex(dev_sel)
        If dev_index <> 2 Then

            procto_add_ipaddandmaskaddandintnametolistbox()
        Else
            fetch_ipaddandmaskfor_switch()
        End If

    End Sub
    ''' <summary>
    ''' Builds "IpAddress:..." and "Subnetmask:..." for `dev_sel` from the FastEthernet1_ip_address
    ''' and FastEthernet1_dec_mask rows. "NA" becomes "Unassigned".
    ''' </summary>
    Private Sub fetch_ipaddandmaskfor_switch()
        Dim dt As New DataTable : Dim strip, strmask As String
        Dim ad As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        ad.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, dev_sel, vbTextCompare) = 0 Then
                    If row(col) = "NA" Then
                        strip = "Unassigned"
                    Else
                        strip = row(col)
                    End If
                    strip = "IpAddress:" & strip
                    Exit For
                End If
            Next
        Next
        ' Clearing the rows lets the same table, with its columns, be refilled with the mask row
        ' alone.
        dt.Rows.Clear()
        'end of extraction-- ipaddress of the switch
        'extraction of subnetmask of switch
        ad = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        ad.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, dev_sel, vbTextCompare) = 0 Then
                    If row(col) = "NA" Then
                        strmask = "Unassigned"
                    Else
                        strmask = row(col)
                    End If
                    strmask = "Subnetmask:" & strmask
                    Exit For
                End If
            Next
        Next
        dt.Rows.Clear()

    End Sub

    ''' <summary>
    ''' The first query only tests whether `dev_sel` has any interface whose IP is not 'UA'. If it
    ''' has, the second query walks every interface of that device. If it has none, the IPv6 table
    ''' is tried instead. Subinterfaces are handled afterwards by `proctodisp_subintdet` in either
    ''' case.
    ''' </summary>
    Private Sub procto_add_ipaddandmaskaddandintnametolistbox()
        Dim dtrdetails As OleDbDataReader
        Dim int_name, int_name1, int_name2, mask, ipaddress, uc_inf, lc_inf As String : Dim index As Integer
        Dim spltarr() As String

        ' extraction of the interface name,mask and ipaddress details for the selected device from the ripinfo table
        Dim cmd1 As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip]<>'UA'", con)
        cmd1.Parameters.AddWithValue("?", If(dev_sel, ""))
        dtrdetails = cmd1.ExecuteReader()
        If dtrdetails.HasRows Then
            Dim cmd2 As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
            cmd2.Parameters.AddWithValue("?", If(dev_sel, ""))
            Dim dtrdetails1 As OleDbDataReader = cmd2.ExecuteReader()
            While dtrdetails1.Read
                Dim strprefix, straddr As String
                int_name = dtrdetails1(0)
                int_name1 = int_name

                ' Only names without '.' are handled here. "FastEthernet0/1" splits into
                ' "FastEthernet0" and "1", giving prefix "F0" and the label "F0/1". "Ethernet0"
                ' has no slash and reduces to first plus last character, "E0".
                If InStr(int_name, ".", vbBinaryCompare) = 0 Then
                    strprefix = ""
                    spltarr = Split(int_name, "/")
                    If UBound(spltarr) > 0 Then
                        strprefix = Strings.Left(spltarr(0), 1)
                        straddr = Strings.Right(spltarr(0), 1)
                        strprefix = strprefix & straddr
                        int_name = spltarr(1)
                    End If

                    If Len(int_name) > 1 Then
                        uc_inf = Strings.Left(int_name, 1)
                        lc_inf = Strings.Right(int_name, 1)
                        Dim intnum As String
                        intnum = Strings.Left(lc_inf, 1)
                        ' ASCII 49-57 are the digits 1-9. For a last character outside that range,
                        ' `lc_inf` is taken again from the last character of `int_name`.
                        If Not (Asc(intnum) >= 49 And Asc(intnum) <= 57) Then
                            lc_inf = Strings.Right(int_name, 1)
                        End If
                        int_name2 = uc_inf + lc_inf
                    Else
                        int_name2 = int_name
                    End If
                    If strprefix <> "" Then
                        uc_inf = strprefix + "/" + int_name2
                    Else
                        uc_inf = int_name2
                    End If

                    ' An address stored as "UA" or empty is shown as "Unassigned".
                    If dtrdetails1(1) = "UA" Or dtrdetails1(1) = "" Then
                        ipaddress = "Unassigned"
                    Else
                        ipaddress = dtrdetails1(1)
                    End If
                    ' The Ethernet test reads `int_name` as reduced above, while the DHCP lookups
                    ' receive the full stored name `int_name1`.
                    If InStr(UCase(int_name), "ETHERNET") > 0 Then
                        If ipaddress = "Unassigned" Then
                            ipaddress = fnd_dhcp_add(int_name1, dev_sel)
                        End If
                        If ipaddress = "UA" Then
                            ipaddress = "Unassigned"
                        End If
                    End If
                    lc_inf = uc_inf + "_ipaddress:" + ipaddress
                    If dtrdetails1(2) = "UA" Or dtrdetails1(2) = "" Then
                        mask = "Unassigned"
                    Else
                        mask = dtrdetails1(2)
                    End If
                    If InStr(UCase(int_name), "ETHERNET") > 0 Then
                        If mask = "Unassigned" Then
                            ' The DHCP mask lookup returns "UA" when the interface has no DHCP
                            ' address, and that becomes "Unassigned" here.
                            mask = fnd_dhcp_maskadd(int_name1, dev_sel)
                        End If
                        If mask = "UA" Then
                            mask = "Unassigned"
                        End If
                    End If
                    lc_inf = uc_inf + "_Subnetmask:" + mask

                End If
            End While
            dtrdetails1.Close()
        Else
            'if no records exists for the selected device ipv6 subinterface data will be added from ipv6info table
            confdet_ofipv6(dev_sel, dev_hostname)
        End If
        dtrdetails.Close()
        proctodisp_subintdet()

    End Sub
    ''' <summary>
    ''' Handles only subinterface names containing '.'. "Ethernet0.10" becomes "E0" plus its last
    ''' three characters, "E0.10". For a first part of "SERIAL0" only two characters are kept, so
    ''' "Serial0.1" becomes "S0.1".
    ''' </summary>
    Private Sub proctodisp_subintdet()
        Dim int_name, uc_inf, lc_inf, int_name1 As String
        Dim spltarr() As String
        ' Declared outside the loop, so a prefix found on one row is still set on the following
        ' rows.
        Dim strprefix As String = ""
        Dim cmd As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("?", If(dev_sel, ""))
        Dim dtrdetails As OleDbDataReader = cmd.ExecuteReader()
        While dtrdetails.Read
            Dim straddr As String
            int_name = dtrdetails(0)
            int_name1 = int_name
            If InStr(int_name, ".", vbBinaryCompare) > 0 Then
                spltarr = Split(int_name, "/")
                If UBound(spltarr) > 0 Then
                    strprefix = Strings.Left(spltarr(0), 1)
                    straddr = Strings.Right(spltarr(0), 1)
                    strprefix = strprefix & straddr
                    int_name = spltarr(1)
                End If

                If Len(int_name) > 1 Then
                    Dim firstpart, struc, strsuffix1 As String
                    firstpart = UCase(Split(int_name, ".")(0))
                    uc_inf = Strings.Left(firstpart, 1) : lc_inf = Strings.Right(firstpart, 1)
                    If firstpart = "SERIAL0" Then
                        strsuffix1 = Strings.Right(int_name, 2)
                    Else
                        strsuffix1 = Strings.Right(int_name, 3)
                    End If


                    struc = uc_inf + lc_inf
                    ' With prefix "F0", only the suffix is kept. "FastEthernet0/0.10" keeps ".10"
                    ' and is labelled "F0/.10".
                    If UCase(strprefix) = "F0" Then
                        int_name = strsuffix1
                    Else
                        int_name = struc + strsuffix1

                    End If

                Else
                    int_name = int_name
                End If
                If strprefix <> "" Then
                    uc_inf = strprefix + "/" + int_name
                Else
                    uc_inf = int_name
                End If
                Dim ipaddress As String
                If dtrdetails(1) = "UA" Or dtrdetails(1) = "" Then
                    ipaddress = "Unassigned"
                Else
                    ipaddress = dtrdetails(1)
                End If
                lc_inf = uc_inf + "_ipaddress:" + ipaddress
                Dim mask As String
                If dtrdetails(2) = "UA" Or dtrdetails(2) = "" Then
                    mask = "Unassigned"
                Else
                    mask = dtrdetails(2)
                End If
                lc_inf = uc_inf + "_Subnetmask:" + mask

            End If
        End While
        dtrdetails.Close()
    End Sub
    ''' <summary>
    ''' First finds the device's `dev_no` in `rdevtble` (0 if missing). It then reads that device's
    ''' `ip_add` for the interface from `dhcp_info_tbl`. Only when that address is set does it
    ''' return `mask_add` from the first row with `dhcp_type` 'server'. It returns "UA" when the
    ''' address is "UA" or empty, and Nothing when no server row exists.
    ''' </summary>
    Function fnd_dhcp_maskadd(ByVal inttype As String, ByVal devname As String) As String
        Dim cmd As OleDbCommand
        Dim dtr As OleDbDataReader
        Dim maskadd As String
        Dim ipadd As String = ""
        Dim dev_used_ind As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(devname, ""))
        dtr = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            dev_used_ind = dtr(0)
        End If
        dtr.Close()
        ' `dev_used_ind` is an Integer, so only its digits are concatenated into the SQL text.
        cmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & dev_used_ind & " and int_name = ?", con)
        cmd.Parameters.AddWithValue("?", If(inttype, ""))
        dtr = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            ipadd = dtr(0)
        End If
        dtr.Close()
        If ipadd <> "UA" And ipadd <> "" Then
            cmd = New OleDbCommand("select mask_add from dhcp_info_tbl where dhcp_type='server'", con)
            dtr = cmd.ExecuteReader
            If dtr.HasRows Then
                dtr.Read()
                maskadd = dtr(0)
            End If
            dtr.Close()
        Else
            maskadd = "UA"
        End If
        Return maskadd
    End Function
    ''' <summary>
    ''' Matches `device.Device_Name` against the field `dev_sel`; both callers pass `dev_sel`.
    ''' Returns 0 when there is no match.
    ''' </summary>
    Private Function functoret_deviceindex(ByVal strdevname As String) As Integer
        Dim devind As Integer = 0
        Dim cmd As New OleDbCommand("select * from device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("?", If(dev_sel, ""))
        Dim dtr As OleDbDataReader = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            devind = dtr(0)
        End If
        dtr.Close()
        functoret_deviceindex = devind
    End Function
    ''' <summary>
    ''' Device columns start at position 1 in `routervariables` and at position 2 in the other
    ''' table, where they sit at even positions. The first device's HostName value becomes
    ''' `dev_hostname`. `dev_sel` is then set to the name of the first column holding that value.
    ''' With columns R1 and R2 holding "Router" and "Edge", `dev_hostname` is "Router" and `dev_sel`
    ''' is "R1".
    ''' </summary>
    Private Sub procto_find_devselanddevhostname()
        Dim dtr As OleDbDataReader
        Dim i As Integer = 0
        Dim cmd As New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dtr = cmd.ExecuteReader()
        ' A HostName row must exist, because fields are read without checking the result of Read.
        dtr.Read()
        Dim fldcount As Integer = dtr.FieldCount
        Dim intstartpos As Integer
        If rvblestble = "routervariables" Then
            intstartpos = 1
        Else
            intstartpos = 2
        End If

        dev_sel = dtr(intstartpos)
        dev_hostname = dev_sel

        If rvblestble = "routervariables" Then
            'checktoselect the corresponding devicename to the value selected
            For i = 1 To fldcount - 1
                If dtr(i) = dev_sel Then
                    dev_sel = dtr.GetName(i)
                    Exit For
                End If
            Next
        Else
            'checktoselect the corresponding devicename to the value selected
            For i = 2 To fldcount Step 2

                If dtr(i) = dev_sel Then
                    dev_sel = dtr.GetName(i)
                    Exit For
                End If
            Next


        End If
        dtr.Close()
    End Sub
    ''' <summary>
    ''' Same column mapping without reading a new hostname: it turns whatever hostname `dev_sel`
    ''' currently holds into its column name. If nothing matches, `dev_sel` keeps the hostname.
    ''' </summary>
    Private Sub procto_find_devselanddevhostname1()
        Dim dtr As OleDbDataReader
        Dim i As Integer = 0
        Dim cmd As New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dtr = cmd.ExecuteReader()
        dtr.Read()
        Dim fldcount As Integer = dtr.FieldCount

        If rvblestble = "routervariables" Then
            'checktoselect the corresponding devicename to the value selected
            For i = 1 To fldcount - 1
                If dtr(i) = dev_sel Then
                    dev_sel = dtr.GetName(i)
                    Exit For
                End If
            Next


        Else
            'checktoselect the corresponding devicename to the value selected
            For i = 2 To fldcount Step 2

                If dtr(i) = dev_sel Then
                    dev_sel = dtr.GetName(i)
                    Exit For
                End If
            Next



        End If

        dtr.Close()
    End Sub
    ''' <summary>
    ''' GetSetting returns "" for missing entries. `max` is compared with the FormWindowState values
    ''' after string-to-number conversion: "2" maximizes and "0" keeps the designer bounds. Any
    ''' other value applies the stored bounds, which must then be all present or all absent, because
    ''' "" cannot convert to an Integer.
    ''' </summary>
    Private Sub procto_restoreformsettings()
        Dim lft As String : Dim tp As String
        Dim wdth As String : Dim hght As String : Dim max As String
        lft = GetSetting("CCNADSim", "frmnetdgm", "Left", "")
        tp = GetSetting("CCNADSim", "frmnetdgm", "Top", "")
        wdth = GetSetting("CCNADSim", "frmnetdgm", "Width", "")
        hght = GetSetting("CCNADSim", "frmnetdgm", "Height", "")
        max = GetSetting("CCNADSim", "frmnetdgm", "Max", "")
        If max <> "" Then
            If max = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Maximized
                Exit Sub
            End If
            If max = FormWindowState.Normal Then
                Exit Sub
            End If
            If lft = "" And tp = "" And wdth = "" And hght = "" Then
                Exit Sub
            End If
            Me.Left = lft
            Me.Top = tp
            Me.Width = wdth
            Me.Height = hght
        End If

    End Sub
    ''' <summary>
    ''' Works like the IPv4 routine but reads IPV_Info, and only when the device has at least one
    ''' address other than 'UA'; otherwise it falls back to the IPv4 table. "GigabitEthernet0/1"
    ''' becomes "G0/1", "FastEthernet0/10" becomes "F0/10" and "Serial0" becomes "S0". Here the
    ''' Ethernet test uses the full name `Typ`.
    ''' </summary>
    Sub confdet_ofipv6(ByVal devname As String, ByVal devname1 As String)
        Dim dtr1 As OleDbDataReader
        Dim cmd1 As New OleDbCommand("select IPV_Info.int_name,IPV_Info.ip_fulladd,IPV_Info.subnet_mask from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]= IPV_Info.ref where [" & rdevtble & "].[dev_name]=? and IPV_Info.ip_fulladd<>'UA'", con)
        cmd1.Parameters.AddWithValue("?", If(devname, ""))
        dtr1 = cmd1.ExecuteReader
        If dtr1.HasRows Then
            Dim cmd As New OleDbCommand("select IPV_Info.int_name,IPV_Info.ip_fulladd,IPV_Info.subnet_mask from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]= IPV_Info.ref where [" & rdevtble & "].[dev_name]=?", con)
            cmd.Parameters.AddWithValue("?", If(devname, ""))
            Dim dtr As OleDbDataReader
            dtr = cmd.ExecuteReader
            While (dtr.Read)
                Dim int_name, Typ, type1, lc_inf, suffix, struc, uc_inf, status, ipaddress, mask As String : Dim type2 As String
                int_name = dtr(0) : Typ = int_name
                Dim arr() As String
                arr = Split(int_name, "/")
                If UBound(arr) > 0 Then
                    type1 = Strings.Left(arr(0), 1)
                    lc_inf = Strings.Right(arr(0), 1)
                    uc_inf = Strings.Left(arr(1), 1)
                    If Len(arr(1)) > 1 Then
                        suffix = Strings.Right(arr(1), 1)
                        int_name = type1 + lc_inf + "/" + uc_inf + suffix
                    Else
                        int_name = type1 + lc_inf + "/" + uc_inf
                    End If

                Else
                    type2 = Strings.Left(int_name, 1)
                    status = Strings.Right(int_name, 1) : int_name = type2 + status
                End If
                If dtr(1) = "UA" Or dtr(1) = "" Then
                    ipaddress = "Unassigned"
                Else
                    ipaddress = dtr(1)
                End If
                If InStr(UCase(Typ), "ETHERNET") > 0 Then
                    If ipaddress = "Unassigned" Then
                        ipaddress = fnd_dhcp_add(Typ, devname)
                    End If
                    If ipaddress = "UA" Then
                        ipaddress = "Unassigned"
                    End If
                End If
                ' The label has the form "G0/1:addr_SubnetMask:mask".
                int_name = int_name + ":" + ipaddress

                If dtr(2) = "UA" Or dtr(2) = "" Then
                    mask = "Unassigned"
                Else
                    mask = dtr(2)
                End If
                If InStr(UCase(Typ), "ETHERNET") > 0 Then
                    If mask = "Unassigned" Then
                        mask = fnd_dhcp_maskadd(Typ, devname)
                    End If
                    If mask = "UA" Then
                        mask = "Unassigned"
                    End If
                End If
                int_name = int_name + "_SubnetMask:" + mask

            End While
            dtr.Close()
        Else
            procto_add_ipmaskinterfacedetto_listbox(devname, devname1)
        End If
        dtr1.Close()
    End Sub
    ''' <summary>
    ''' Fallback reader of `riptbl` for names without '.', using the same abbreviation as
    ''' `procto_add_ipaddandmaskaddandintnametolistbox`. The Ethernet test here uses the full name
    ''' `int_name1`, so "FastEthernet0/1" qualifies for the DHCP lookups.
    ''' </summary>
    Private Sub procto_add_ipmaskinterfacedetto_listbox(ByVal devname As String, ByVal devname1 As String)
        Dim dtrdetails As OleDbDataReader : Dim int_name, Ip, int_name1 As String
        Dim spltarr() As String
        Dim strprefix As String = ""
        Dim cmd2 As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("?", If(devname, ""))
        dtrdetails = cmd2.ExecuteReader()
        Do While dtrdetails.Read
            Dim uc_inf, lc_inf, mask As String
            int_name = dtrdetails(0)
            int_name1 = int_name

            If InStr(int_name, ".", vbBinaryCompare) = 0 Then
                Dim straddr As String

                ' Reset for every row, so a name without a slash never inherits the previous row's
                ' prefix.
                strprefix = ""
                spltarr = Split(int_name, "/")
                If UBound(spltarr) > 0 Then
                    strprefix = Strings.Left(spltarr(0), 1)
                    straddr = Strings.Right(spltarr(0), 1)
                    strprefix = strprefix & straddr
                    int_name = spltarr(1)
                End If

                If Len(int_name) > 1 Then
                    uc_inf = Strings.Left(int_name, 1)
                    lc_inf = Strings.Right(int_name, 1)
                    Dim intnum As String
                    intnum = Strings.Left(lc_inf, 1)
                    If Not (Asc(intnum) >= 49 And Asc(intnum) <= 57) Then
                        lc_inf = Strings.Right(int_name, 1)
                    End If
                    int_name = uc_inf + lc_inf

                Else
                    int_name = int_name
                End If
                If strprefix <> "" Then
                    uc_inf = strprefix + "/" + int_name
                Else
                    uc_inf = int_name
                End If

                Dim ipaddress As String
                If dtrdetails(1) = "UA" Or dtrdetails(1) = "" Then
                    ipaddress = "Unassigned"
                Else
                    ipaddress = dtrdetails(1)
                End If
                If InStr(UCase(int_name1), "ETHERNET") > 0 Then
                    If ipaddress = "Unassigned" Then
                        ipaddress = fnd_dhcp_add(int_name1, devname)
                    End If
                    If ipaddress = "UA" Then
                        ipaddress = "Unassigned"
                    End If
                End If

                uc_inf = uc_inf & "_ipaddress:" + ipaddress
                If dtrdetails(2) = "UA" Or dtrdetails(2) = "" Then
                    mask = "Unassigned"
                Else
                    mask = dtrdetails(2)
                End If
                If InStr(UCase(int_name1), "ETHERNET") > 0 Then
                    If mask = "Unassigned" Then
                        mask = fnd_dhcp_maskadd(int_name1, devname)
                    End If
                    If mask = "UA" Then
                        mask = "Unassigned"
                    End If
                End If
                uc_inf = uc_inf & "_Subnetmask:" + mask
            End If
        Loop
        dtrdetails.Close()
    End Sub
    ''' <summary>
    ''' Reads the HostName row and works out the device column range with the same layout rules as
    ''' `procto_find_devselanddevhostname`.
    ''' </summary>
    Private Sub filldevin_combobox()
        Dim dtr As OleDbDataReader : Dim fldcount As Integer = 0 : Dim i As Integer = 0
        Dim cmd As New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dtr = cmd.ExecuteReader()
        dtr.Read()
        fldcount = dtr.FieldCount
        Dim startfld As Integer
        If rvblestble = "routervariables" Then
            startfld = 1
        Else
            startfld = 2
        End If
        If rvblestble = "routervariables" Then
            For i = startfld To fldcount - 1
            Next
        Else
            For i = startfld To fldcount Step 2

            Next


        End If
        dtr.Close()
    End Sub

    ''' <summary>
    ''' Expects `dev_sel` to hold the chosen hostname, maps it to its column name, then runs the
    ''' same switch/non-switch branch as the load path.
    ''' </summary>
    Private Sub cmbodevlist_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        procto_find_devselanddevhostname1()
        Dim dev_index As Integer
        dev_index = functoret_deviceindex(dev_sel)
        If dev_index <> 2 Then
            procto_add_ipaddandmaskaddandintnametolistbox()
        Else
            fetch_ipaddandmaskfor_switch()
        End If

    End Sub
    Private Sub butselandexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub picnetdgm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseDown

    End Sub
    ''' <summary>
    ''' Hit test against `devicenames`, where column 1 holds the image name and columns 2 and 3 the
    ''' top-left x and y. Each device covers a 50 by 50 box with inclusive edges. A click at (120,
    ''' 80) hits a device at (100, 60) because 120 ≤ 150 and 80 ≤ 110. The first matching row wins.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable(ByVal clickx As Single, ByVal clicky As Single)

        Dim cmd As New OleDbCommand("select * from devicenames", con)
        Dim dtr As OleDbDataReader = cmd.ExecuteReader
        While dtr.Read()
            Dim clickx1 As Single = dtr(2)
            Dim clicky1 As Single = dtr(3)
            If clickx >= clickx1 And clickx <= clickx1 + 50 And clicky >= clicky1 And clicky <= clicky1 + 50 Then
                Dim imgname As String = dtr(1)
                dev_sel = functorethostname(imgname)

                ' The form is closed from inside the loop; Exit While then lets the reader be
                ' closed.
                proctoseldevandexit()
                Exit While
            End If

        End While

        dtr.Close()

    End Sub

    ''' <summary>
    ''' Returns the HostName row's value in the column whose name equals the trimmed image name,
    ''' ignoring case. If no column matches, the image name itself is returned.
    ''' </summary>
    Private Function functorethostname(ByVal imgname As String)
        functorethostname = Nothing
        Dim dt As New DataTable
        Dim ad As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        ad.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, Trim(imgname), vbTextCompare) = 0 Then
                    imgname = row(col)
                    Exit For
                End If
            Next
        Next

        dt.Rows.Clear()
        functorethostname = imgname
    End Function
    ''' <summary>
    ''' Does nothing when `dev_sel` is empty. Otherwise it publishes the device and resets the
    ''' shared prompt and output state. It sets `blnselcloseclk` so that FormClosing leaves
    ''' `gblnnetdgmclose` False.
    ''' </summary>
    Private Sub proctoseldevandexit()
        If dev_sel <> "" Then
            device = dev_sel
            fetchhostnameforthe_device()
            fetchdeviceindexfromtable()
            dev_select = True
            userpasscheck = False
            linepass = False
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            startpmt = False
            blnselcloseclk = True
            blncloseclk = False
            Me.Close()
        End If
    End Sub


    Private Sub picnetdgm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseMove

    End Sub
    ''' <summary>
    ''' Hover test using a 30 by 30 box, smaller than the 50 by 50 click box. Each row outside the
    ''' box resets the cursor to Default, and the first row inside sets the hand cursor and stops
    ''' the loop. The cursor therefore ends as Default when no device is under the mouse.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable_inmousemove(ByVal clickx As Single, ByVal clicky As Single)
        Static handcursor As Cursor

        Dim cmd As New OleDbCommand("select * from devicenames", con)
        Dim dtr As OleDbDataReader = cmd.ExecuteReader
        While dtr.Read()
            Dim clickx1 As Single = dtr(2)
            Dim clicky1 As Single = dtr(3)
            If clickx >= clickx1 And clickx <= clickx1 + 30 And clicky >= clicky1 And clicky <= clicky1 + 30 Then
                ' The hand cursor is built once from the resource bytes and kept in a Static
                ' local, which persists across calls for this form instance.
                If handcursor Is Nothing Then handcursor = New Cursor(New System.IO.MemoryStream((My.Resources.Hand)))
                Me.picnetdgm.Cursor = handcursor
                Exit While
            Else
                Me.picnetdgm.Cursor = Cursors.Default

            End If

        End While

        dtr.Close()
    End Sub
    ''' <summary>
    ''' Reads `gstrpath &amp; expfilepath` and skips lines up to "&lt;img_coordinates&gt;". It then
    ''' empties `netdgm_devcoord` and rebuilds it from the lines that follow, one trimmed value per
    ''' line in column order. A line starting with "EOR" ends a record, and a blank line or the end
    ''' of the file stops the import. For columns (text, int, int), the lines "R1", "100", "60",
    ''' "EOR" insert ("R1", 100, 60).
    ''' </summary>
    Private Sub fetchdevcoord_savetotable()
        Dim strhead As String = ""
        Dim strval As String = "" : Dim i As Integer
        Dim splarr() As String : Dim intcount As Integer
        Dim str As String
        Dim vals As New List(Of Object)
        Dim intindex As Integer
        Dim dtr As OleDbDataReader
        Dim st As String = gstrpath & expfilepath
        If File.Exists(st) = True Then
            Dim f As New FileStream(st, FileMode.Open, FileAccess.Read)
            Dim fr As New StreamReader(f)
            Try

            Do While fr.Peek <> -1

                str = fr.ReadLine
                str = Trim(str)

                If str = "<img_coordinates>" Then
                    Exit Do
                End If

            Loop
            'find the filed number of the devicename in the table sequnce x1,y1,x2,y2
            Dim cmd As New OleDbCommand("select * from netdgm_devcoord", con)
            cmd.ExecuteNonQuery()
            dtr = cmd.ExecuteReader()
            ' Column names and types come from the reader's schema, so they are available even
            ' when the table holds no rows.
            dtr.Read()
            intcount = dtr.FieldCount - 1
            Dim fldnames(intcount) As String
            For i = 0 To intcount

                strhead = strhead & dtr.GetName(i) & ","
                fldnames(i) = dtr.GetFieldType(i).ToString

            Next
            intindex = 0
            strhead = Strings.Left(strhead, Len(strhead) - 1)
            ' The delete runs after the schema read and before any insert. If the marker was never
            ' found, the file is already at its end and the table is left empty.
            Call New OleDbCommand("delete * from netdgm_devcoord", con).ExecuteNonQuery()
            Do While fr.Peek <> -1

                str = fr.ReadLine
                str = Trim(str)
                If str = "" Then
                    Exit Do
                End If
                ' Every column is named in the insert, so each record needs exactly one value line
                ' per column; a record with more lines than columns runs past `fldnames`.
                If InStr(str, "EOR") = 1 Then ' when end of record is reached the record will be instered into the table 
                    strval = Strings.Left(strval, Len(strval) - 1)
                    Dim inscmd As New OleDbCommand("insert into netdgm_devcoord(" & strhead & ") values(" & strval & ")", con)
                    For Each v As Object In vals
                        inscmd.Parameters.AddWithValue("?", v)
                    Next
                    inscmd.ExecuteNonQuery()
                    vals.Clear()
                    strval = ""
                    intindex = 0
                    ' Jumps past the value handling so the "EOR" line itself is not stored as a
                    ' field.
                    GoTo lab2
                End If


                vals.Add(functoconv_fieldvalue(str, fldnames(intindex)))
                strval = strval & "?,"
                intindex += 1
lab2:
            Loop
            Finally
                ' Closes the reader and its stream even when a conversion or an insert throws.
                fr.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' `strtype` is a Type name such as "System.Int32", which Type.GetType resolves for core types.
    ''' An unresolved type or String returns the text unchanged. Otherwise Convert.ChangeType
    ''' converts with the current culture, so "12" becomes 12 and "abc" raises a FormatException.
    ''' </summary>
    Private Function functoconv_fieldvalue(ByVal strvalue As String, ByVal strtype As String) As Object
        Dim fldtype As Type = Type.GetType(strtype)
        If fldtype Is Nothing OrElse fldtype Is GetType(String) Then
            Return strvalue
        End If
        Return Convert.ChangeType(strvalue, fldtype)
    End Function

    ''' <summary>
    ''' Giving the panel focus on mouse enter lets it receive MouseWheel events, which Windows Forms
    ''' sends to the focused control.
    ''' </summary>
    Private Sub panelnetdgm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelnetdgm.MouseEnter
        panelnetdgm.Focus()
    End Sub

    ''' <summary>
    ''' A positive Delta (wheel away from the user) scrolls up. Each wheel event moves the bar 2
    ''' units, clamped to the bar's range. From Value 1, scrolling up gives -1, which is below
    ''' Minimum 0, so the bar is set to 0.
    ''' </summary>
    Private Sub panelnetdgm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelnetdgm.MouseWheel
        If e.Delta > 0 Then
            If Me.panelnetdgm.VerticalScroll.Value - 2 >= Me.panelnetdgm.VerticalScroll.Minimum Then
                Me.panelnetdgm.VerticalScroll.Value -= 2
            Else
                Me.panelnetdgm.VerticalScroll.Value = Me.panelnetdgm.VerticalScroll.Minimum
            End If
        Else
            If Me.panelnetdgm.VerticalScroll.Value + 2 <= Me.panelnetdgm.VerticalScroll.Maximum Then
                Me.panelnetdgm.VerticalScroll.Value += 2
            Else
                Me.panelnetdgm.VerticalScroll.Value = Me.panelnetdgm.VerticalScroll.Maximum
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets `blncloseclk` so FormClosing takes its Close-button branch, which also reports
    ''' `gblnnetdgmclose` as True.
    ''' </summary>
    Private Sub butclose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butclose.Click

        gblnnetdgmclose = True
        blnselcloseclk = False
        blncloseclk = True
        Me.Close()
    End Sub


End Class
