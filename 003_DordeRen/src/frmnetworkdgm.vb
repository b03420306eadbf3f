' Shows a network diagram picture alongside a grid of device interfaces, each with its IP address,
' short interface name and hostname, all read through the shared OLE DB connection `con` using the
' table names held in riptbl, rvblestble and rdevtble. On load the form restores its window
' placement and loads the picture from ndgmpath. It then resolves the current device, may import
' device coordinates from an export file into netdgm_devcoord, splits the network description, and
' fills the grid with non-switch interfaces followed by one vlan1 row per switch. Device-variable
' tables keep one column per device and one row per Config_Variable, so most lookups scan the
' columns for one whose name matches a device name. Clicking a device calls proctoseldevandexit,
' which resets shared session state and closes the form. FormClosing then reads two close flags to
' report through gblnnetdgmclose whether the diagram was dismissed or a device was picked.
Imports System.IO
Imports System.Data.OleDb
Imports System.Collections.Generic
Public Class frmnetworkdgm
    ''' <summary>
    ''' Device identifier used by the lookups. procto_find_devselanddevhostname leaves a device
    ''' column name here, while a diagram click stores the hostname returned by functorethostname.
    ''' </summary>
    Dim dev_sel As String
    ''' <summary>
    ''' Hostname read from the first device column of the HostName row at load; it is only passed on
    ''' to confdet_ofipv6.
    ''' </summary>
    Dim dev_hostname As String
    ''' <summary>
    ''' Set only by butclose_Click and consumed and reset by FormClosing, so an explicit Close
    ''' button press reports a dismissal.
    ''' </summary>
    Dim blncloseclk As Boolean = False
    ''' <summary>
    ''' Set only by proctoseldevandexit and consumed and reset by FormClosing, so the caller sees
    ''' gblnnetdgmclose = False after a device was chosen.
    ''' </summary>
    Dim blnselcloseclk As Boolean = False
    ''' <summary>
    ''' Text after the first '#' of the network description; assigned only when a '#' is present.
    ''' </summary>
    Dim strnetlabel As String
    ''' <summary>
    ''' Network description shown in txtNetDesc: the text before the first '#', or the whole of
    ''' net_des when there is no '#'.
    ''' </summary>
    Dim strnetdes As String
    ''' <summary>
    ''' Neither flag set means the window's own close box or another path closed the form, which
    ''' counts as a dismissal. Each flag is cleared once read, so the next opening starts from a
    ''' clean state.
    ''' </summary>
    Private Sub frmnetdgm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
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


    Private Sub frmnetdgm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Cleared first so a dismissal recorded by an earlier showing of the form does not carry
        ' over into this one.
        gblnnetdgmclose = False

        Dim strusername As String = ""
        Dim dotindex As Integer = 0


        ' Window placement is restored before the picture and grid load, so the user sees the form
        ' only in its final position.
        Call procto_restoreformsettings()

        dotindex = InStrRev(ndgmpath, ".")

        Me.picnetdgm.Load(ndgmpath)
        ' Must run before any grid filling because it resolves dev_sel and dev_hostname, which the
        ' interface queries bind to.
        Call proctoload_defconf()
        ' Coordinates are imported only when not in the gblnopenexp mode and an export file name
        ' is set; the import replaces every row of netdgm_devcoord.
        If gblnopenexp = False Then
            If expfilepath <> "" Then
                Call fetchdevcoord_savetotable()
            End If
        End If
        strnetdes = net_des
        ' checkfornetdes overwrites strnetdes only when a '#' is found. For example, "Lab 1#Core"
        ' gives strnetdes "Lab 1" and strnetlabel "Core".
        Call checkfornetdes(strnetdes)

        txtNetDesc.Text = ""
        txtNetDesc.Text = strnetdes
        ' Filled last, so the grid reflects the device tables as they stand after any coordinate
        ' import.
        Call fetchdevice_detailsincommunity()
    End Sub


    ''' <summary>
    ''' Reads every row of the interface table. It maps column 11 (the device reference) to a device
    ''' name and then to that device's type index. Rows of type 2 are skipped here because
    ''' fetch_ipaddress_forswitch adds those devices afterwards. intcntdg is both the count of rows
    ''' added and the index of the next grid row.
    ''' </summary>
    Private Sub fetchdevice_detailsincommunity()
        Dim cmdhostdet As OleDbCommand
        Dim rdrhostdet As OleDbDataReader
        Dim intcntdg As Integer = 0
        Dim intdevref As Integer
        Dim intdevused As Integer
        Dim strhostname As String = ""
        Dim intip As String = ""
        Dim strintname As String = ""
        Dim strdevname As String = ""
        cmdhostdet = New OleDbCommand("select * from " & riptbl, con)
        rdrhostdet = cmdhostdet.ExecuteReader
        ' Clearing the grid keeps intcntdg, which starts at 0, equal to the index that each
        ' following Rows.Add creates.
        dgcommunityinfo.Rows.Clear()
        While rdrhostdet.Read
            intdevref = rdrhostdet.Item(11)
            strdevname = fetch_devname(intdevref)
            intdevused = fetch_deviceusedindex(strdevname)
            If intdevused <> 2 Then
                ' Column 3 holds the interface address and column 2 its name; "UA" in the address
                ' means unassigned.
                intip = rdrhostdet.Item(3)
                strintname = rdrhostdet.Item(2)
                Dim nwaninttext As String = strintname


                ' Only the displayed name passes through modsave.functocheck_waninterfaces; the
                ' raw strintname is still used for the DHCP lookup below.
                nwaninttext = modsave.functocheck_waninterfaces(nwaninttext)
                strhostname = fetchhostname(intdevref)
                dgcommunityinfo.Rows.Add()
                If intip = "UA" Then
                    intip = "Not Set"
                    ' Any name containing ETHERNET, FastEthernet included, gets a DHCP lookup. A
                    ' "UA" result from fnd_dhcp_add is shown as "Not Set", the same as an address
                    ' that was never assigned.
                    If InStr(UCase(strintname), ("ETHERNET")) > 0 Or InStr(UCase(strintname), ("FASTETHERNET")) > 0 Then
                        intip = fnd_dhcp_add(strintname, strdevname)
                        If intip = "UA" Then
                            intip = "Not Set"
                        End If
                    End If
                End If
                dgcommunityinfo.Rows(intcntdg).Cells(0).Value = intip
                dgcommunityinfo.Rows(intcntdg).Cells(1).Value = nwaninttext
                dgcommunityinfo.Rows(intcntdg).Cells(2).Value = strhostname
                intcntdg = intcntdg + 1
            End If
        End While
        rdrhostdet.Close()
        ' Passing the count lets switch rows continue directly after the last interface row
        ' instead of overwriting grid rows.
        fetch_ipaddress_forswitch(intcntdg)
    End Sub

    ''' <summary>
    ''' Second pass over the interface table that adds one row for each type-2 device. Each such row
    ''' shows "vlan1", the device's FastEthernet1_ip_address variable and its hostname, starting at
    ''' grid row i.
    ''' </summary>
    Private Sub fetch_ipaddress_forswitch(ByVal i As Integer)
        Dim cmdswitchdet As OleDbCommand
        Dim rdrswitchdet As OleDbDataReader
        Dim intprevdevref As Integer
        Dim intdevref As Integer
        Dim intdevused As Integer
        Dim strhostname As String = ""
        Dim intip As String = ""
        Dim strintname As String = ""
        Dim strdevname As String = ""
        cmdswitchdet = New OleDbCommand("select * from " & riptbl, con)
        rdrswitchdet = cmdswitchdet.ExecuteReader
        While rdrswitchdet.Read
            intdevref = rdrswitchdet.Item(11)
            strdevname = fetch_devname(intdevref)
            intdevused = fetch_deviceusedindex(strdevname)
            strhostname = fetchhostname(intdevref)
            ' intprevdevref suppresses only consecutive rows with the same reference. A switch
            ' whose interface rows are adjacent in the reader's order therefore gets a single grid
            ' row.
            If intdevref <> intprevdevref And intdevused = 2 Then
                dgcommunityinfo.Rows.Add()
                intip = fetch_switchipaddress(strdevname)
                strintname = "vlan1"
                dgcommunityinfo.Rows(i).Cells(0).Value = intip
                dgcommunityinfo.Rows(i).Cells(1).Value = strintname
                dgcommunityinfo.Rows(i).Cells(2).Value = strhostname
                i = i + 1
                intprevdevref = intdevref
            End If
        End While
        rdrswitchdet.Close()
    End Sub

    ''' <summary>
    ''' Returns the value held in the column named after the device, matched case-insensitively, in
    ''' the FastEthernet1_ip_address variable row. "NA" becomes "Unassigned", and an empty string is
    ''' returned when no column matches.
    ''' </summary>
    Private Function fetch_switchipaddress(ByVal strdevused As String) As String
        Dim strvlan1add As String = ""
        Dim dtrvaone As New DataTable
        Dim intcntswone As Integer = 0
        Dim dtadp As OleDbDataAdapter
        dtadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        dtadp.Fill(dtrvaone)
        For Each row As DataRow In dtrvaone.Rows
            For Each column As DataColumn In dtrvaone.Columns
                If StrComp(column.ColumnName, strdevused, vbTextCompare) = 0 Then
                    If row(column) = "NA" Then
                        strvlan1add = "Unassigned"
                    Else
                        strvlan1add = row(column)
                    End If
                    ' Leaves only the column loop. If several rows matched the query, a later
                    ' row's value would replace an earlier one.
                    Exit For
                End If
            Next
        Next


        dtrvaone.Rows.Clear()
        Return strvlan1add
    End Function
    ''' <summary>
    ''' Returns column 0 of the first device row whose Device_Name matches, which callers compare
    ''' with 2 to detect a switch. It returns 0 when no row matches or when the name is Nothing,
    ''' which is sent as "".
    ''' </summary>
    Private Function fetch_deviceusedindex(ByVal strdevused As String) As Integer
        Dim devusedindex As Integer
        Dim rdrdevname As OleDbDataReader
        Dim cmddevname As OleDbCommand
        cmddevname = New OleDbCommand("select * from device where Device_Name = ?", con)
        cmddevname.Parameters.AddWithValue("?", If(strdevused, ""))

        rdrdevname = cmddevname.ExecuteReader

        If rdrdevname.HasRows = True Then
            rdrdevname.Read()
            devusedindex = rdrdevname.Item(0)

        End If

        rdrdevname.Close()

        Return devusedindex
    End Function

    ''' <summary>
    ''' Resolves a reference number to a device name, then reads that device's column in the
    ''' hostname variable row. The result is "" if either step finds nothing.
    ''' </summary>
    Private Function fetchhostname(ByVal intrefid As Integer) As String
        Dim hostname As String = ""
        Dim dtrvaone As New DataTable
        Dim dtadp As OleDbDataAdapter
        Dim strdevname As String = fetch_devname(intrefid)

        dtadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        dtadp.Fill(dtrvaone)
        For Each row As DataRow In dtrvaone.Rows
            For Each column As DataColumn In dtrvaone.Columns
                If StrComp(column.ColumnName, strdevname, vbTextCompare) = 0 Then
                    hostname = row(column)
                    Exit For
                End If
            Next
            ' Only the first returned row is examined, whether or not a matching column was found
            ' in it.
            Exit For
        Next


        Return hostname
    End Function


    ''' <summary>
    ''' The integer reference is concatenated straight into the SQL. Column 1 of the matching row is
    ''' the device name, and "" is returned when no row has that dev_no.
    ''' </summary>
    Private Function fetch_devname(ByVal intrefid As Integer) As String
        Dim strdevname As String = ""
        Dim rdrdevname As OleDbDataReader
        Dim cmddevname As OleDbCommand
        Dim intdevindex As Integer = intrefid
        cmddevname = New OleDbCommand("SELECT * from " & rdevtble & " where dev_no = " & intdevindex, con)

        rdrdevname = cmddevname.ExecuteReader

        If rdrdevname.HasRows = True Then
            rdrdevname.Read()
            strdevname = rdrdevname.Item(1)

        End If

        rdrdevname.Close()
        Return strdevname
    End Function
    ''' <summary>
    ''' Same lookup as fetch_devname run in the other direction: returns column 0 (dev_no) of the
    ''' rdevtble row whose dev_name equals the shared deviceused, or 0 when none matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim intdevindex As Integer
        Dim rdrdevindex As OleDbDataReader
        Dim cmddevindex As OleDbCommand
        cmddevindex = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmddevindex.Parameters.AddWithValue("?", If(deviceused, ""))

        rdrdevindex = cmddevindex.ExecuteReader

        If rdrdevindex.HasRows = True Then
            rdrdevindex.Read()
            intdevindex = rdrdevindex.Item(0)
        End If

        rdrdevindex.Close()
        Return intdevindex
    End Function


    ''' <summary>
    ''' Works only through its side effects on strnetdes and strnetlabel. A leading '#' gives an
    ''' empty description, and a string without '#' leaves both fields untouched.
    ''' </summary>
    Private Function checkfornetdes(ByVal strdes As String)
        Dim i As Integer
        i = InStr(strdes, "#")
        If i > 0 Then
            strnetdes = Mid(strdes, 1, i - 1)
            strnetlabel = Mid(strdes, i + 1)
        End If

    End Function

    ''' <summary>
    ''' Resolves which device the form starts on, then fills its address details. Switches (type 2)
    ''' use their FastEthernet1 variables, while every other type uses its interface rows.
    ''' </summary>
    Private Sub proctoload_defconf()
        Dim intdevindex As Integer = 0
        Call procto_find_devselanddevhostname()
        Call filldevin_combobox()
        intdevindex = functoret_deviceindex(dev_sel)
        If intdevindex <> 2 Then
            Call procto_add_ipaddandmaskaddandintnametolistbox()
        Else
            Call fetch_ipaddandmaskfor_switch()

        End If

    End Sub

    ''' <summary>
    ''' Builds "IpAddress:&lt;value&gt;" and "Subnetmask:&lt;value&gt;" texts for dev_sel from the
    ''' FastEthernet1_ip_address and FastEthernet1_dec_mask variable rows, turning "NA" into
    ''' "Unassigned".
    ''' </summary>
    Private Sub fetch_ipaddandmaskfor_switch()
        Dim strvlan1add As String
        Dim strvlan1mask As String
        Dim dtrvaone As New DataTable
        Dim intcntswone As Integer = 0

        Dim dtadp As OleDbDataAdapter
        dtadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        dtadp.Fill(dtrvaone)
        For Each row As DataRow In dtrvaone.Rows
            For Each column As DataColumn In dtrvaone.Columns
                If StrComp(column.ColumnName, dev_sel, vbTextCompare) = 0 Then
                    If row(column) = "NA" Then
                        strvlan1add = "Unassigned"
                    Else
                        strvlan1add = row(column)
                    End If
                    strvlan1add = "IpAddress:" & strvlan1add
                    Exit For
                End If
            Next
        Next
        ' The same DataTable is reused for the mask query. Clearing its rows first means the
        ' second scan sees only the mask row, and the existing columns fit because both queries
        ' read the same table.
        dtrvaone.Rows.Clear()

        dtadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        dtadp.Fill(dtrvaone)
        For Each row As DataRow In dtrvaone.Rows
            For Each column As DataColumn In dtrvaone.Columns
                If StrComp(column.ColumnName, dev_sel, vbTextCompare) = 0 Then
                    If row(column) = "NA" Then
                        strvlan1mask = "Unassigned"
                    Else
                        strvlan1mask = row(column)
                    End If
                    strvlan1mask = "Subnetmask:" & strvlan1mask
                    Exit For
                End If
            Next
        Next

        dtrvaone.Rows.Clear()

    End Sub

    ''' <summary>
    ''' The first query only checks whether dev_sel has at least one IPv4 address other than "UA".
    ''' If it does, every interface row, unassigned ones included, is formatted here. If it has
    ''' none, the IPv6 path in confdet_ofipv6 takes over. Subinterfaces, whose names contain '.',
    ''' are always handled afterwards by proctodisp_subintdet.
    ''' </summary>
    Private Sub procto_add_ipaddandmaskaddandintnametolistbox()

        Dim rdripdet As OleDbDataReader
        Dim rdripdet1 As OleDbDataReader
        Dim cmdipdet As OleDbCommand
        Dim strarydets As String()
        Dim int As String
        Dim intnext As String
        Dim intindex As Integer
        Dim j As Integer = 1
        Dim strnewint As String
        Dim strnewvlanval As String
        Dim intname As String
        Dim strsecnd As String
        Dim strinttype As String
        Dim vlanval As String = ""

        cmdipdet = New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip]<>'UA'", con)
        cmdipdet.Parameters.AddWithValue("?", If(dev_sel, ""))
        rdripdet = cmdipdet.ExecuteReader

        If rdripdet.HasRows = True Then
            cmdipdet = New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
            cmdipdet.Parameters.AddWithValue("?", If(dev_sel, ""))
            rdripdet1 = cmdipdet.ExecuteReader
            While rdripdet1.Read
                int = rdripdet1.Item(0)
                intname = int
                intindex = InStr(int, ".")
                ' Only plain interfaces are formatted here; names containing '.' are left to
                ' proctodisp_subintdet.
                If intindex = 0 Then
                    vlanval = ""
                    ' Shortens the name to first letter plus last character on each side of the
                    ' first '/'. For example, "FastEthernet0/1" gives vlanval "F0" and int "1", so
                    ' the result is "F0/1". "Serial0/0/1" keeps only the second segment and gives
                    ' "S0/0".
                    strarydets = Split(int, "/")
                    If UBound(strarydets) > 0 Then
                        vlanval = Strings.Left(strarydets(0), 1)
                        strsecnd = Strings.Right(strarydets(0), 1)
                        vlanval = vlanval & strsecnd

                        int = strarydets(1)
                    End If
                    ' A name with no '/' is shortened the same way, so "Loopback0" becomes "L0".
                    ' Single-character segments are kept as they are.
                    If Len(int) > 1 Then
                        strsecnd = Strings.Left(int, 1)
                        strinttype = Strings.Right(int, 1)
                        intnext = Strings.Left(strinttype, 1)
                        If Not (Asc(intnext) >= 49 And Asc(intnext) <= 57) Then
                            strinttype = Strings.Right(int, 1)
                        End If
                        strnewint = strsecnd & strinttype
                    Else
                        strnewint = int
                    End If
                    If vlanval <> "" Then
                        strsecnd = vlanval & "/" & strnewint
                        strnewint = strsecnd
                    Else
                        strsecnd = strnewint
                        strnewint = strsecnd
                    End If
                    Dim intip As String
                    ' An empty or "UA" address is treated as unassigned; for Ethernet names a
                    ' DHCP-learned address is tried next.
                    If rdripdet1.Item(1) = "UA" Or rdripdet1.Item(1) = "" Then
                        intip = "Unassigned"
                    Else
                        intip = rdripdet1.Item(1)
                    End If
                    If InStr(UCase(int), ("ETHERNET")) > 0 Then
                        If intip = "Unassigned" Then
                            ' The DHCP lookup uses the full original name in intname, because int
                            ' may by now hold only the part after the slash.
                            intip = fnd_dhcp_add(intname, dev_sel)
                        End If
                        If intip = "UA" Then
                            intip = "Unassigned"
                        End If
                    End If
                    strnewvlanval = strnewint & "_ipaddress:" & intip
                    Dim intmask As String
                    If rdripdet1.Item(2) = "UA" Or rdripdet1.Item(2) = "" Then
                        intmask = "Unassigned"
                    Else
                        intmask = rdripdet1.Item(2)
                    End If
                    If InStr(UCase(int), ("ETHERNET")) > 0 Then
                        If intmask = "Unassigned" Then
                            ' fnd_dhcp_maskadd returns the DHCP server's mask only when this
                            ' interface has a DHCP client address; otherwise it returns "UA",
                            ' which is shown as "Unassigned".
                            intmask = fnd_dhcp_maskadd(intname, dev_sel)
                        End If
                        If intmask = "UA" Then
                            intmask = "Unassigned"
                        End If
                    End If
                    strnewvlanval = strnewint & "_Subnetmask:" & intmask


                End If
            End While

            rdripdet1.Close()
        Else
            ' A device with no IPv4 address set is checked for IPv6 addresses, and its hostname is
            ' passed along.
            Call confdet_ofipv6(dev_sel, dev_hostname)
        End If


        rdripdet.Close()

        ' Runs whichever branch was taken, so subinterface details are always processed after the
        ' plain interfaces.
        proctodisp_subintdet()

    End Sub

    ''' <summary>
    ''' Formats only subinterfaces, whose names contain '.'. The part before the dot is shortened to
    ''' its first and last characters and the trailing subinterface digits are kept. For example,
    ''' "Serial0.1" gives "S0" plus Right(int, 2) = ".1", which is "S0.1".
    ''' </summary>
    Private Sub proctodisp_subintdet()
        Dim int As String
        Dim intindex As Integer
        Dim strarydets As String()
        Dim strsecnd As String
        Dim strinttype As String
        Dim strarcont As String()
        Dim vlanstrelem As String
        Dim vlanvalstr As String
        Dim vlanval As String = ""
        Dim vlannewstr As String
        Dim intnext As String
        Dim rdripdetsecond As OleDbDataReader
        Dim cmdipdetsecond As OleDbCommand
        Dim strnewint As String

        cmdipdetsecond = New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        cmdipdetsecond.Parameters.AddWithValue("?", If(dev_sel, ""))
        rdripdetsecond = cmdipdetsecond.ExecuteReader
        While rdripdetsecond.Read
            int = rdripdetsecond.Item(0)
            intindex = InStr(int, ".")
            ' vlanval is initialised once for the whole loop, not per row, so a prefix set by a
            ' slashed name stays in effect for later rows.
            If intindex > 0 Then
                strarydets = Split(int, "/")
                If UBound(strarydets) > 0 Then
                    vlanval = Strings.Left(strarydets(0), 1)
                    strsecnd = Strings.Right(strarydets(0), 1)
                    vlanval = vlanval & strsecnd

                    int = strarydets(1)
                End If
                If Len(int) > 1 Then
                    strarcont = Split(int, ".")
                    vlanvalstr = UCase(strarcont(0))
                    strsecnd = Strings.Left(vlanvalstr, 1)
                    strinttype = Strings.Right(vlanvalstr, 1)
                    vlannewstr = strsecnd & strinttype
                    ' SERIAL0 keeps the last two characters and any other prefix keeps the last
                    ' three, which fits a one-digit or a two-digit subinterface number.
                    If vlanvalstr = "SERIAL0" Then
                        vlanstrelem = Strings.Right(int, 2)
                    Else
                        vlanstrelem = Strings.Right(int, 3)
                    End If
                    ' When the slot prefix is F0, only the trailing characters are kept, so
                    ' "FastEthernet0/0.10" becomes "F0/.10".
                    If UCase(vlanval) = "F0" Then
                        strnewint = vlanstrelem
                    Else
                        strnewint = vlannewstr & vlanstrelem
                    End If
                Else
                    strnewint = int
                End If
                If vlanval <> "" Then
                    strsecnd = vlanval & "/" & strnewint
                    strnewint = strsecnd
                Else
                    strsecnd = strnewint
                    strnewint = strsecnd
                End If
                Dim intip As String
                ' Same "UA" or empty to "Unassigned" rule as for plain interfaces, but with no
                ' DHCP fallback for subinterfaces.
                If rdripdetsecond.Item(1) = "UA" Or rdripdetsecond.Item(1) = "" Then
                    intip = "Unassigned"
                Else
                    intip = rdripdetsecond.Item(1)
                End If
                Dim strnewvlanval As String = strnewint & "_ipaddress:" & intip
                Dim intmask As String
                If rdripdetsecond.Item(2) = "UA" Or rdripdetsecond.Item(2) = "" Then
                    intmask = "Unassigned"
                Else
                    intmask = rdripdetsecond.Item(2)
                End If
                strnewvlanval = strnewint & "_Subnetmask:" & intmask

            End If
        End While
        rdripdetsecond.Close()
    End Sub


    ''' <summary>
    ''' Finds the device's dev_no, then reads the DHCP client address recorded for that interface in
    ''' dhcp_info_tbl. If a real address is there, it returns the mask_add of the first row with
    ''' dhcp_type 'server' rather than a mask for the interface itself. Otherwise it returns "UA".
    ''' An unknown device leaves the reference at 0.
    ''' </summary>
    Public Function fnd_dhcp_maskadd(ByVal inttype As String, ByVal devname As String) As String
        Dim strdhcpmaskadd As String
        Dim rdrdhcp As OleDbDataReader
        Dim cmddhcp As OleDbCommand
        Dim intdevref As Integer
        Dim strdhcpip As String = ""
        cmddhcp = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmddhcp.Parameters.AddWithValue("?", If(devname, ""))

        rdrdhcp = cmddhcp.ExecuteReader

        If rdrdhcp.HasRows = True Then
            rdrdhcp.Read()
            intdevref = rdrdhcp.Item(0)
        End If
        rdrdhcp.Close()
        cmddhcp = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & intdevref & " and int_name = ?", con)
        cmddhcp.Parameters.AddWithValue("?", If(inttype, ""))
        rdrdhcp = cmddhcp.ExecuteReader
        If rdrdhcp.HasRows = True Then
            rdrdhcp.Read()
            strdhcpip = rdrdhcp.Item(0)
        End If
        rdrdhcp.Close()
        ' A missing client row leaves strdhcpip as "", which takes the "UA" branch just as an
        ' explicit "UA" does.
        If strdhcpip <> "UA" And strdhcpip <> "" Then
            cmddhcp = New OleDbCommand("select mask_add from dhcp_info_tbl where dhcp_type='server'", con)
            rdrdhcp = cmddhcp.ExecuteReader
            If rdrdhcp.HasRows = True Then
                rdrdhcp.Read()
                strdhcpmaskadd = rdrdhcp.Item(0)
            End If
            rdrdhcp.Close()
        Else
            strdhcpmaskadd = "UA"
        End If
        Return strdhcpmaskadd
    End Function
    ''' <summary>
    ''' Returns column 0 of the device row matching dev_sel, which callers test against 2 for a
    ''' switch, or 0 when no row matches. The query binds the dev_sel field; both callers pass
    ''' dev_sel as the argument.
    ''' </summary>
    Private Function functoret_deviceindex(ByVal strdevname As String) As Integer
        Dim intdeviceindex As Integer = 0
        Dim rdrdeviceindex As OleDbDataReader
        Dim cmddeviceindex As OleDbCommand
        cmddeviceindex = New OleDbCommand("select * from device where Device_Name = ?", con)
        cmddeviceindex.Parameters.AddWithValue("?", If(dev_sel, ""))
        rdrdeviceindex = cmddeviceindex.ExecuteReader
        If rdrdeviceindex.HasRows = True Then
            rdrdeviceindex.Read()
            intdeviceindex = rdrdeviceindex.Item(0)
        End If
        rdrdeviceindex.Close()
        Return intdeviceindex
    End Function
    ''' <summary>
    ''' Reads the HostName variable row and takes the value in the first device column as the
    ''' hostname. It then replaces dev_sel with the name of the first column holding that hostname.
    ''' For example, column "R1" holding "Router1" gives dev_hostname "Router1" and dev_sel "R1".
    ''' </summary>
    Private Sub procto_find_devselanddevhostname()
        Dim rdrdevselhost As OleDbDataReader
        Dim cmddevselhost As OleDbCommand
        Dim varnum As Integer = 0
        Dim devcntindex As Integer
        cmddevselhost = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)

        rdrdevselhost = cmddevselhost.ExecuteReader
        ' Read is not checked, so a table without a HostName row fails at the Item call below.
        rdrdevselhost.Read()
        varnum = rdrdevselhost.FieldCount
        Dim intcntdb As Integer
        ' The routervariables layout has device columns from index 1 onward. The other layout
        ' starts at index 2 and uses only every second column.
        If rvblestble = "routervariables" Then
            intcntdb = 1
        Else
            intcntdb = 2
        End If

        dev_sel = rdrdevselhost.Item(intcntdb)
        dev_hostname = dev_sel
        If rvblestble = "routervariables" Then
            For devcntindex = 1 To varnum - 1

                ' The Object item is compared with a string by late-bound comparison, so the
                ' column text must equal the hostname exactly.
                If rdrdevselhost.Item(devcntindex) = dev_sel Then
                    dev_sel = rdrdevselhost.GetName(devcntindex)
                    Exit For
                End If
            Next
        Else
            For devcntindex = 2 To varnum Step 2
                If rdrdevselhost.Item(devcntindex) = dev_sel Then
                    dev_sel = rdrdevselhost.GetName(devcntindex)
                    Exit For
                End If
            Next
        End If
        rdrdevselhost.Close()
    End Sub
    ''' <summary>
    ''' Same column scan as procto_find_devselanddevhostname, but it starts from the current dev_sel
    ''' value rather than the first device column. This lets a hostname already in dev_sel be turned
    ''' into its column name.
    ''' </summary>
    Private Sub procto_find_devselanddevhostname1()
        Dim rdrdevselhost As OleDbDataReader
        Dim cmddevselhost As OleDbCommand
        Dim varnum As Integer = 0
        Dim devcntindex As Integer
        cmddevselhost = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)

        rdrdevselhost = cmddevselhost.ExecuteReader
        rdrdevselhost.Read()
        varnum = rdrdevselhost.FieldCount
        Dim intcntdb As Integer
        If rvblestble = "routervariables" Then
            intcntdb = 1
        Else
            intcntdb = 2
        End If
        If rvblestble = "routervariables" Then
            For devcntindex = 1 To varnum - 1

                If rdrdevselhost.Item(devcntindex) = dev_sel Then
                    dev_sel = rdrdevselhost.GetName(devcntindex)
                    Exit For
                End If
            Next
        Else
            For devcntindex = 2 To varnum Step 2
                If rdrdevselhost.Item(devcntindex) = dev_sel Then
                    dev_sel = rdrdevselhost.GetName(devcntindex)
                    Exit For
                End If
            Next
        End If
        rdrdevselhost.Close()
    End Sub


    ''' <summary>
    ''' Restores placement saved under the frmnetdgm section of the Visual Basic application
    ''' settings. A Max value of 2 maximises the form, while 1 or no saved value keeps the designer
    ''' layout. Any other Max value applies the stored bounds when at least one of them is set.
    ''' </summary>
    Private Sub procto_restoreformsettings()
        Dim strleft As String = ""
        Dim strtop As String = ""
        Dim strwidth As String = ""
        Dim strheight As String = ""
        Dim strmax As String = ""
        strleft = GetSetting("CCNADSim", "frmnetdgm", "Left", "")
        strtop = GetSetting("CCNADSim", "frmnetdgm", "Top", "")
        strwidth = GetSetting("CCNADSim", "frmnetdgm", "Width", "")
        strheight = GetSetting("CCNADSim", "frmnetdgm", "Height", "")
        strmax = GetSetting("CCNADSim", "frmnetdgm", "Max", "")

        If strmax = "" Then
            Exit Sub
        End If

        ' The saved text is converted implicitly for the numeric comparisons, so a non-numeric
        ' value raises a cast error.
        If strmax = 2 Then
            Me.WindowState = FormWindowState.Maximized
        ElseIf strmax = 1 Then
            Exit Sub
        Else
            If strleft = "" And strtop = "" And strwidth = "" And strheight = "" Then
                Exit Sub
            Else
                ' Each string is converted to an Integer on assignment, and an empty bound among
                ' non-empty ones fails conversion.
                Me.Left = strleft
                Me.Top = strtop
                Me.Width = strwidth
                Me.Height = strheight
            End If
        End If

    End Sub
    ''' <summary>
    ''' IPv6 counterpart of procto_add_ipaddandmaskaddandintnametolistbox that reads IPV_Info
    ''' instead of the IPv4 table. If the device has no IPv6 address other than "UA", it falls back
    ''' to procto_add_ipmaskinterfacedetto_listbox, which lists every IPv4 interface row.
    ''' </summary>
    Public Sub confdet_ofipv6(ByVal devname As String, ByVal devname1 As String)
        Dim rdripdet As OleDbDataReader
        Dim rdripdet1 As OleDbDataReader
        Dim cmdipdet As OleDbCommand
        Dim strarydets As String()
        Dim int As String
        Dim intnext As String
        Dim intindex As Integer


        cmdipdet = New OleDbCommand("select IPV_Info.int_name,IPV_Info.ip_fulladd,IPV_Info.subnet_mask from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]= IPV_Info.ref where [" & rdevtble & "].[dev_name]=? and IPV_Info.ip_fulladd<>'UA'", con)
        cmdipdet.Parameters.AddWithValue("?", If(devname, ""))

        rdripdet = cmdipdet.ExecuteReader

        If rdripdet.HasRows = True Then
            Dim strintname As String
            Dim strintcomplete As String
            Dim strfstpart As String
            Dim strsndpart As String
            Dim strthrdpart As String
            Dim strfrthpart As String
            Dim strfithpart As String
            cmdipdet = New OleDbCommand("select IPV_Info.int_name,IPV_Info.ip_fulladd,IPV_Info.subnet_mask from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]= IPV_Info.ref where [" & rdevtble & "].[dev_name]=?", con)
            cmdipdet.Parameters.AddWithValue("?", If(devname, ""))

            rdripdet1 = cmdipdet.ExecuteReader
            While rdripdet1.Read
                int = rdripdet1.Item(0)
                strintname = int


                ' Shortens both sides of the first '/', keeping up to two characters after it. For
                ' example, "GigabitEthernet0/1" becomes "G0/1", "GigabitEthernet0/10" becomes
                ' "G0/10" and "Loopback0" becomes "L0". Subinterface names are not separated out
                ' here.
                strarydets = Split(int, "/")
                If UBound(strarydets) > 0 Then
                    strfstpart = Strings.Left(strarydets(0), 1)
                    strsndpart = Strings.Right(strarydets(0), 1)
                    strthrdpart = Strings.Left(strarydets(1), 1)
                    If Len(strarydets(1)) > 1 Then
                        strfrthpart = Strings.Right(strarydets(1), 1)
                        strintcomplete = strfstpart & strsndpart & "/" & strthrdpart & strfrthpart
                    Else
                        strintcomplete = strfstpart & strsndpart & "/" & strthrdpart
                    End If

                Else
                    strintcomplete = Strings.Left(int, 1)
                    int = Strings.Right(int, 1)
                    strintcomplete = strintcomplete & int

                End If
                Dim strip As String
                If rdripdet1.Item(1) = "UA" Or rdripdet1.Item(1) = "" Then
                    strip = "Unassigned"
                Else
                    strip = rdripdet1.Item(1)
                End If
                ' The Ethernet test and DHCP lookups use the unmodified name in strintname; DHCP
                ' results of "UA" are shown as "Unassigned".
                If InStr(UCase(strintname), ("ETHERNET")) > 0 Then
                    If strip = "Unassigned" Then
                        strip = fnd_dhcp_add(strintname, devname)
                    End If
                    If strip = "UA" Then
                        strip = "Unassigned"
                    End If
                End If
                Dim strnewvlanval As String = strintcomplete & ":" & strip
                Dim strmask As String
                If rdripdet1.Item(2) = "UA" Or rdripdet1.Item(2) = "" Then
                    strmask = "Unassigned"
                Else
                    strmask = rdripdet1.Item(2)
                End If
                If InStr(UCase(strintname), ("ETHERNET")) > 0 Then
                    If strmask = "Unassigned" Then
                        strmask = fnd_dhcp_maskadd(strintname, devname)
                    End If
                    If strmask = "UA" Then
                        strmask = "Unassigned"
                    End If
                End If
                strnewvlanval = strintcomplete & "_SubnetMask:" & strmask

            End While
            rdripdet1.Close()
        Else
            Call procto_add_ipmaskinterfacedetto_listbox(devname, devname1)
        End If


        rdripdet.Close()

    End Sub


    ''' <summary>
    ''' Formats every plain interface row of devname with the same shortening and DHCP rules as the
    ''' IPv4 path, but without first checking for an assigned address. Names containing '.' are
    ''' skipped.
    ''' </summary>
    Private Sub procto_add_ipmaskinterfacedetto_listbox(ByVal devname As String, ByVal devname1 As String)

        Dim rdripdet As OleDbDataReader
        Dim rdripdet1 As OleDbDataReader

        Dim cmdipdet As OleDbCommand
        Dim strarydets As String()
        Dim int As String
        Dim intnext As String
        Dim intindex As Integer
        Dim j As Integer = 1
        Dim strnewint As String
        Dim strnewvlanval As String
        Dim intname As String
        Dim strsecnd As String
        Dim strinttype As String
        Dim vlanval As String = ""


        cmdipdet = New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdipdet.Parameters.AddWithValue("?", If(devname, ""))

        rdripdet = cmdipdet.ExecuteReader

        While rdripdet.Read
            int = rdripdet.Item(0)
            intname = int
            intindex = InStr(int, ".")
            If intindex = 0 Then
                ' Reset for every row, so a name without '/' is never given the slot prefix of an
                ' earlier row.
                vlanval = ""
                strarydets = Split(int, "/")
                If UBound(strarydets) > 0 Then
                    vlanval = Strings.Left(strarydets(0), 1)
                    strsecnd = Strings.Right(strarydets(0), 1)
                    vlanval = vlanval & strsecnd

                    int = strarydets(1)
                End If
                If Len(int) > 1 Then
                    strsecnd = Strings.Left(int, 1)
                    strinttype = Strings.Right(int, 1)
                    intnext = Strings.Left(strinttype, 1)
                    If Not (Asc(intnext) >= 49 And Asc(intnext) <= 57) Then
                        strinttype = Strings.Right(int, 1)
                    End If
                    strnewint = strsecnd & strinttype
                Else
                    strnewint = int
                End If

                If vlanval <> "" Then
                    strsecnd = vlanval & "/" & strnewint
                    strnewint = strsecnd
                Else
                    strsecnd = strnewint
                    strnewint = strsecnd
                End If

                Dim intip As String
                If rdripdet.Item(1) = "UA" Or rdripdet.Item(1) = "" Then
                    intip = "Unassigned"
                Else
                    intip = rdripdet.Item(1)
                End If
                ' The Ethernet test uses the full name in intname, so slashed names such as
                ' "FastEthernet0/1" also get the DHCP fallback.
                If InStr(UCase(intname), ("ETHERNET")) > 0 Then
                    If intip = "Unassigned" Then
                        intip = fnd_dhcp_add(intname, devname)
                    End If
                    If intip = "UA" Then
                        intip = "Unassigned"
                    End If
                End If
                strnewvlanval = strnewint & "_ipaddress:" & intip


                Dim intmask As String
                If rdripdet.Item(2) = "UA" Or rdripdet.Item(2) = "" Then
                    intmask = "Unassigned"
                Else
                    intmask = rdripdet.Item(2)
                End If
                If InStr(UCase(intname), ("ETHERNET")) > 0 Then
                    If intmask = "Unassigned" Then
                        intmask = fnd_dhcp_maskadd(intname, devname)
                    End If
                    If intmask = "UA" Then
                        intmask = "Unassigned"
                    End If
                End If
                strnewvlanval = strnewint & "_Subnetmask:" & intmask
            End If

        End While
        rdripdet.Close()


    End Sub


    ''' <summary>
    ''' Reads the HostName row and steps through the device columns using the same two layouts as
    ''' procto_find_devselanddevhostname.
    ''' </summary>
    Private Sub filldevin_combobox()
        Dim intcntdb As Integer
        Dim rdrdev As OleDbDataReader
        Dim cmddev As OleDbCommand
        cmddev = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        Dim varnumdev As Integer = 0
        Dim intcntindev As Integer
        rdrdev = cmddev.ExecuteReader
        rdrdev.Read()
        varnumdev = rdrdev.FieldCount()
        If rvblestble = "routervariables" Then
            For intcntindev = 1 To varnumdev - 1
            Next
        Else
            For intcntindev = 2 To varnumdev Step 2
            Next
        End If

        rdrdev.Close()


    End Sub

    ''' <summary>
    ''' Turns the current dev_sel into a column name, then refreshes the address details with the
    ''' same switch/non-switch branch that proctoload_defconf uses at load.
    ''' </summary>
    Private Sub cmbodevlist_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intdeviceindex As Integer = 0
        Call procto_find_devselanddevhostname1()
        intdeviceindex = functoret_deviceindex(dev_sel)
        If intdeviceindex <> 2 Then
            Call procto_add_ipaddandmaskaddandintnametolistbox()
        Else
            Call fetch_ipaddandmaskfor_switch()

        End If

    End Sub


    Private Sub butselandexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Finds the column whose HostName value equals the shared device and stores its name in
    ''' deviceused. Only the routervariables layout also records prevdev and prevdevused. If nothing
    ''' matches, deviceused keeps its previous value.
    ''' </summary>
    Private Sub fetchhostnameforthe_device()
        Dim intcntdb As Integer
        Dim rdrdev As OleDbDataReader
        Dim cmddev As OleDbCommand

        cmddev = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        rdrdev = cmddev.ExecuteReader
        rdrdev.Read()
        Dim intcntindev As Integer
        Dim varnumdev As Integer = rdrdev.FieldCount()
        If rvblestble = "routervariables" Then
            For intcntindev = 1 To varnumdev - 1
                If rdrdev.Item(intcntindev) = device Then
                    deviceused = rdrdev.GetName(intcntindev)
                    prevdev = device
                    prevdevused = deviceused
                    Exit For
                End If
            Next
        Else
            ' The alternate layout starts at column 2 and checks every second column.
            For intcntindev = 2 To varnumdev - 1 Step 2
                If rdrdev.Item(intcntindev) = device Then
                    deviceused = rdrdev.GetName(intcntindev)
                    Exit For
                End If
            Next
        End If
        rdrdev.Close()
    End Sub
    ''' <summary>
    ''' Loads the type index and category of the device named by deviceused, so
    ''' fetchhostnameforthe_device must run first. A type of 3 gets a ":" prompt and every other
    ''' type "&gt;", so device "Router1" of type 1 gives prompt1 "Router1&gt;". With no matching row
    ''' the previous dev_used_ind decides.
    ''' </summary>
    Private Sub fetchdeviceindexfromtable()
        Dim rdrdevname As OleDbDataReader
        Dim cmddevname As OleDbCommand

        cmddevname = New OleDbCommand("select * from device where Device_Name = ?", con)
        cmddevname.Parameters.AddWithValue("?", If(deviceused, ""))
        rdrdevname = cmddevname.ExecuteReader
        If rdrdevname.HasRows = True Then
            rdrdevname.Read()
            dev_used_ind = rdrdevname.Item(0)
            device_cat = rdrdevname.Item(1)
        End If
        rdrdevname.Close()
        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & ":"
        Else
            prompt = ">"
            prompt1 = device & ">"
        End If
    End Sub


    Private Sub picnetdgm_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseDown
    End Sub

    ''' <summary>
    ''' Hit-tests a click against devicenames, where column 1 is the image name and columns 2 and 3
    ''' are the top-left corner. Each box is 50 by 50 with inclusive edges, so a device at (100,
    ''' 200) is hit by a click at (150, 250) but not at (151, 250). The first matching row selects
    ''' the device and closes the form.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable(ByVal clickx As Single, ByVal clicky As Single)
        Dim dr_devcoord As OleDbDataReader
        Dim cmd_devcoord As OleDbCommand
        Dim x_point As Single
        Dim y_point As Single
        Dim imgname As String
        cmd_devcoord = New OleDbCommand("select * from devicenames", con)
        dr_devcoord = cmd_devcoord.ExecuteReader
        While dr_devcoord.Read
            x_point = dr_devcoord.Item(2)
            y_point = dr_devcoord.Item(3)
            If clickx >= x_point And clickx <= x_point + 50 And clicky >= y_point And clicky <= y_point + 50 Then
                imgname = dr_devcoord.Item(1)
                dev_sel = functorethostname(imgname)
                Call proctoseldevandexit()
                Exit While
            End If
        End While

        dr_devcoord.Close()

    End Sub
    ''' <summary>
    ''' Maps a device column name to its HostName value, comparing the trimmed name
    ''' case-insensitively. If no column matches, the argument is returned unchanged. Without an As
    ''' clause the result is an Object.
    ''' </summary>
    Private Function functorethostname(ByVal imgname As String)

        Dim rowcntdbu As Integer = 0
        Dim intcnt As Integer = 0
        Dim dbhstname As String
        Dim dtadp As OleDbDataAdapter
        Dim dtrdb As DataTable = New DataTable
        dtadp = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        dtadp.Fill(dtrdb)

        For Each row As DataRow In dtrdb.Rows
            For Each column As DataColumn In dtrdb.Columns
                If StrComp(column.ColumnName, Trim(imgname), vbTextCompare) = 0 Then
                    imgname = row(column)
                    Exit For
                End If
            Next
        Next

        Call dtrdb.Rows.Clear()
        Return imgname
    End Function

    ''' <summary>
    ''' An empty dev_sel does nothing and the form stays open.
    ''' </summary>
    Private Sub proctoseldevandexit()
        If dev_sel <> "" Then

            device = dev_sel
            ' Order matters: this resolves deviceused from device, and the next call queries the
            ' device table by deviceused.
            Call fetchhostnameforthe_device()
            Call fetchdeviceindexfromtable()
            dev_select = True
            ' Resets the shared session flags, output buffer and response so the selected device
            ' starts with a fresh state.
            userpasscheck = False
            linepass = False
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            startpmt = False
            ' Makes FormClosing report a selection, with gblnnetdgmclose False, rather than a
            ' dismissal.
            blnselcloseclk = True
            blncloseclk = False
            Me.Close()
        End If
    End Sub
    Private Sub picnetdgm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseMove
    End Sub
    ''' <summary>
    ''' Hover test with a 30 by 30 box, smaller than the 50 by 50 click box. The hand cursor is
    ''' built once from the embedded resource and kept in a Static so later moves reuse it. Every
    ''' row that misses before a hit resets the cursor to the default, so the result depends on
    ''' whether any row matches. An empty table leaves the cursor unchanged.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable_inmousemove(ByVal clickx As Single, ByVal clicky As Single)
        Static handcursor As Cursor
        Dim dr_devcoord As OleDbDataReader
        Dim cmd_devcoord As OleDbCommand
        Dim x_point As Single
        Dim y_point As Single
        Dim cursorfile As MemoryStream
        cmd_devcoord = New OleDbCommand("select * from devicenames", con)
        dr_devcoord = cmd_devcoord.ExecuteReader
        While dr_devcoord.Read
            x_point = dr_devcoord.Item(2)
            y_point = dr_devcoord.Item(3)
            If clickx >= x_point And clickx <= x_point + 30 And clicky >= y_point And clicky <= y_point + 30 Then
                If handcursor Is Nothing Then
                    cursorfile = New MemoryStream(My.Resources.Hand)
                    handcursor = New Cursor(cursorfile)
                End If
                Me.picnetdgm.Cursor = handcursor
                Exit While
            Else
                Me.picnetdgm.Cursor = Cursors.Default
            End If
        End While

        dr_devcoord.Close()

    End Sub

    ''' <summary>
    ''' Imports device coordinates from gstrpath &amp; expfilepath into netdgm_devcoord. After a
    ''' "&lt;img_coordinates&gt;" line, each line holds one field value in the table's column order,
    ''' and a line starting with "EOR" ends the record. A blank line or end of file stops the
    ''' import. For a three-column table, the lines "R1", "120", "45" and "EOR" become one
    ''' parameterised insert. Existing rows are deleted before any insert.
    ''' </summary>
    Private Sub fetchdevcoord_savetotable()
        Dim str As String = ""
        Dim strexp As String = ""

        Dim i As Integer
        Dim devcoordvarsplitstr() As String
        Dim devcoordfieldtypes() As Type
        Dim devcoordvalues As New List(Of Object)
        Dim intcnt As Integer
        Dim typestr As String

        Dim strexppath As String
        strexppath = gstrpath & expfilepath
        If File.Exists(strexppath) Then
            Dim objfs As FileStream = New FileStream(strexppath, FileMode.Open, FileAccess.Read)
            Dim objstream As StreamReader = New StreamReader(objfs)
            Try
            Dim strreadline As String

            Dim intlen As Integer
            Dim strdevstr As String
            Dim cmdimgcoord As OleDbCommand
            Dim rdrimgcoord As OleDbDataReader
            Dim intcount As Integer
            Dim strupdate As String
            'check for tags

            While objstream.Peek <> -1
                strreadline = objstream.ReadLine()
                strreadline = Trim(strreadline)
                If strreadline = "<img_coordinates>" Then
                    Exit While
                End If
            End While


            cmdimgcoord = New OleDbCommand("select * from netdgm_devcoord", con)
            cmdimgcoord.ExecuteNonQuery()

            rdrimgcoord = cmdimgcoord.ExecuteReader

            rdrimgcoord.Read()

            ' Column names and .NET types come from the reader's schema. They fix the insert
            ' column list and the type each value line is converted to.
            intcount = rdrimgcoord.FieldCount() - 1
            ReDim devcoordvarsplitstr(intcount)
            ReDim devcoordfieldtypes(intcount)

            For i = 0 To intcount
                str = str & rdrimgcoord.GetName(i) & ","
                devcoordvarsplitstr(i) = rdrimgcoord.GetFieldType(i).ToString
                devcoordfieldtypes(i) = rdrimgcoord.GetFieldType(i)
            Next
            ' Drops the trailing comma from the comma-joined column list.
            str = Strings.Left(str, Len(str) - 1)
            rdrimgcoord.Close()

            intcnt = 0
            cmdimgcoord = New OleDbCommand("delete * from netdgm_devcoord", con)

            cmdimgcoord.ExecuteNonQuery()

            While objstream.Peek <> -1
                strreadline = objstream.ReadLine()
                strreadline = Trim(strreadline)

                If strreadline = "" Then
                    Exit While
                End If


                intlen = InStr(strreadline, "EOR")
                ' A position of 1 means the line starts with "EOR". The collected "?,"
                ' placeholders lose their last comma and receive the values positionally, since
                ' OLE DB parameters bind by order rather than by name.
                If intlen = 1 Then
                    strexp = Strings.Left(strexp, Len(strexp) - 1)
                    cmdimgcoord = New OleDbCommand("insert into netdgm_devcoord(" & str & ") values(" & strexp & ")", con)
                    For Each devcoordvalue As Object In devcoordvalues
                        cmdimgcoord.Parameters.AddWithValue("?", devcoordvalue)
                    Next
                    cmdimgcoord.ExecuteNonQuery()
                    strexp = ""
                    ' Both the placeholder text and the value list are reset so the next record
                    ' starts at column 0.
                    devcoordvalues.Clear()

                    intcnt = 0
                Else
                    ' String columns take the line as it is. Other columns go through
                    ' Convert.ChangeType, which raises an error on text that does not parse. A
                    ' record with more value lines than table columns runs past
                    ' devcoordfieldtypes.
                    If devcoordfieldtypes(intcnt) Is GetType(String) Then
                        devcoordvalues.Add(strreadline)
                    Else
                        devcoordvalues.Add(Convert.ChangeType(strreadline, devcoordfieldtypes(intcnt)))
                    End If
                    strexp = strexp & "?" & ","
                    intcnt = intcnt + 1
                End If
            End While
            Finally
                ' Closing the StreamReader also closes the FileStream it wraps, even when an
                ' insert or a conversion fails.
                objstream.Close()
            End Try

        End If



    End Sub

    Private Sub panelnetdgm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelnetdgm.MouseEnter

        ' Wheel input goes to the focused control, so focusing the panel on hover lets
        ' panelnetdgm_MouseWheel scroll it without a click first.
        panelnetdgm.Focus()
    End Sub

    ''' <summary>
    ''' Moves the vertical scroll by 2 per event in the wheel's direction, whatever the size of
    ''' Delta, and clamps at the limits. For example, Value 1 with Minimum 0 scrolled up ends at 0,
    ''' not -1.
    ''' </summary>
    Private Sub panelnetdgm_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles panelnetdgm.MouseWheel
        With panelnetdgm.VerticalScroll
            If e.Delta > 0 Then
                If .Value - 2 >= .Minimum Then .Value -= 2 Else .Value = .Minimum
            Else
                If .Value + 2 <= .Maximum Then .Value += 2 Else .Value = .Maximum
            End If
        End With
    End Sub

    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        ' FormClosing sees blncloseclk set and reports a dismissal, then clears the flag for the
        ' next showing.
        gblnnetdgmclose = True
        blnselcloseclk = False
        blncloseclk = True
        Me.Close()
    End Sub

End Class
