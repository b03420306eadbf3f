' Shows a network diagram picture and lets the user choose a device, either from a combo box or by
' clicking its area on the picture, while a list box shows that device's interface addresses and
' masks read over the shared OLE DB connection. Load restores the saved window geometry, loads the
' picture and fills the device list from the HostName row of the variables table. When gblnopenexp
' is False and an export file path is set, Load also rebuilds the clickable regions in
' netdgm_devcoord from that file. A click hit or the select button stores the chosen device, its
' column name, its prompt strings and reset session flags in shared variables, then closes the
' form. Two close flags tell FormClosing which way the form was closed, and FormClosing sets
' gblnnetdgmclose from them.
Imports System.Data.OleDb
Imports System.IO
Imports System.Collections.Generic
Imports System.Management
Public Class frmnetdgm
    ''' <summary>
    ''' Holds a host name for a moment, but usually a column name of the variables table. The
    ''' resolve methods swap the host name for the matching column name, and the queries then match
    ''' that name against dev_name or Device_Name.
    ''' </summary>
    Private dev_sel As String
    ''' <summary>
    ''' Host name taken from the first device column of the HostName row during Load; confdet_ofipv6
    ''' receives it as its second argument.
    ''' </summary>
    Private dev_hostname As String
    ''' <summary>
    ''' Set only by butclose_Click. FormClosing reads it and clears it again.
    ''' </summary>
    Private blncloseclk As Boolean = False
    ''' <summary>
    ''' Set when the form closes after a device is chosen. FormClosing then leaves gblnnetdgmclose
    ''' False and clears the flag.
    ''' </summary>
    Private blnselcloseclk As Boolean = False

    ''' <summary>
    ''' Text after the first '#' in the network description. When it is non-empty, a label row
    ''' appears above the description.
    ''' </summary>
    Private strnetlabel As String
    ''' <summary>
    ''' Description text before the first '#', or the whole text when there is no '#'.
    ''' </summary>
    Private strnetdes As String
    ''' <summary>
    ''' Cached hand cursor, built on first use by functoget_handcursor and shared by both MouseMove
    ''' paths.
    ''' </summary>
    Private handcursor As Cursor

    ''' <summary>
    ''' Builds the hand cursor from My.Resources.Hand once and reuses it afterwards.
    ''' </summary>
    Private Function functoget_handcursor() As Cursor
        If handcursor Is Nothing Then
            Using stream As New MemoryStream(My.Resources.Hand)
                handcursor = New Cursor(stream)
            End Using
        End If
        Return handcursor
    End Function

    ''' <summary>
    ''' Maps the two close flags to gblnnetdgmclose. Both flags False means the form was closed some
    ''' other way, such as the title bar, and counts as a plain close. The select flag alone keeps
    ''' the diagram flagged as not closed. The close flag alone marks it closed. Both flags True
    ''' matches no branch, so gblnnetdgmclose is left unchanged.
    ''' </summary>
    Private Sub frmnetdgm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If blnselcloseclk = False And blncloseclk = False Then
            gblnnetdgmclose = True
        ElseIf blnselcloseclk = True And blncloseclk = False Then
            blnselcloseclk = False
            gblnnetdgmclose = False
        ElseIf blnselcloseclk = False And blncloseclk = True Then
            blncloseclk = False
            gblnnetdgmclose = True
        End If

        ' Cleared on every close path, which undoes the TopMost that Load sets as its last step.
        Me.TopMost = False
    End Sub

    Private Sub frmnetdgm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gblnnetdgmclose = False
        Dim strformatcheck As String
        ' Geometry is restored before the picture loads, so the form opens at its saved size.
        procto_restoreformsettings()

        strformatcheck = InStrRev(ndgmpath, ".", -1)
        ' Backslashes become forward slashes before PictureBox.Load, which accepts either a file
        ' path or a URL.
        picnetdgm.Load(Replace(ndgmpath, "\", "/"))
        ' Replaces the loaded image with a new in-memory Bitmap copy of it.
        picnetdgm.Image = New Bitmap(picnetdgm.Image)


        proctoload_defconf()
        ' The regions are imported only in the gblnopenexp = False case, because that is the only
        ' case in which the mouse handlers read netdgm_devcoord.
        If gblnopenexp = False AndAlso expfilepath <> "" Then
            fetchdevcoord_savetotable()
        End If


        strnetdes = modcon.net_des
        ' Example: "Lab A#Topology 1" leaves strnetdes as "Lab A" and strnetlabel as "Topology 1".
        ' Without a '#', strnetlabel keeps its earlier value, which is Nothing on a first load,
        ' and VB compares Nothing as equal to "".
        checkfornetdes(strnetdes)
        txtNetDesc.Text = ""
        txtNetDesc.Text = strnetdes


        ' A label uses a 25/80 percent split of the two rows. No label gives the first row 0
        ' percent, which hides it, and the description takes the full height.
        If strnetlabel <> "" Then
            lblnetlabel.Visible = True
            lblnetlabel.Text = strnetlabel
            TableLayoutPanel3.RowStyles.Item(0).SizeType = SizeType.Percent
            TableLayoutPanel3.RowStyles.Item(0).Height = 25
            TableLayoutPanel3.RowStyles.Item(1).SizeType = SizeType.Percent
            TableLayoutPanel3.RowStyles.Item(1).Height = 80
        Else
            TableLayoutPanel3.RowStyles.Item(0).SizeType = SizeType.Percent
            TableLayoutPanel3.RowStyles.Item(0).Height = 0
            TableLayoutPanel3.RowStyles.Item(1).SizeType = SizeType.Percent
            TableLayoutPanel3.RowStyles.Item(1).Height = 100
        End If
        Me.TopMost = True

    End Sub

    ''' <summary>
    ''' Splits at the first '#' only, so any later '#' characters stay in the label. When there is
    ''' no '#', neither field is touched.
    ''' </summary>
    Private Function checkfornetdes(ByVal strdes As String)
        Dim index As Integer

        index = InStr(strdes, "#")
        If index > 0 Then
            strnetdes = Mid(strdes, 1, index - 1)
            strnetlabel = Mid(strdes, index + 1)
        End If
    End Function

    ''' <summary>
    ''' Resolves dev_sel before filling the combo, then chooses the listing path from the device
    ''' table's first column. Index 2 takes the switch path, which reads the FastEthernet1 rows of
    ''' the variables table. Every other value, including 0 for an unknown device, uses the
    ''' interface-table path.
    ''' </summary>
    Private Sub proctoload_defconf()
        lstdevconfdet.Items.Clear()
        procto_find_devselanddevhostname()

        filldevin_combobox()
        Dim intdexofseldev As Integer
        intdexofseldev = functoret_deviceindex(dev_sel)
        If intdexofseldev <> 2 Then
            procto_add_ipaddandmaskaddandintnametolistbox()
        Else 'for switch
            fetch_ipaddandmaskfor_switch()
        End If

    End Sub


    ''' <summary>
    ''' Fills the list from two single-purpose rows of the variables table. In each row it takes the
    ''' value in the column whose name matches dev_sel, ignoring case; "NA" is shown as Unassigned.
    ''' Entries look like "IpAddress:Unassigned" and "Subnetmask:…", and nothing is added when no
    ''' column matches.
    ''' </summary>
    Private Sub fetch_ipaddandmaskfor_switch()
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        Dim configvar As String
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, dev_sel, CompareMethod.Text) = 0 Then
                    If dr(dc) = "NA" Then
                        configvar = "Unassigned"
                    Else
                        configvar = dr(dc)
                    End If
                    configvar = "IpAddress" & ":" & configvar
                    lstdevconfdet.Items.Add(configvar)
                    ' Leaves the column scan once the device column is found, so each matching row
                    ' adds a single entry.
                    Exit For
                End If
            Next
        Next
        ' Empties the rows but keeps the column schema, so the second Fill reuses the same
        ' columns.
        dt.Rows.Clear()
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, dev_sel, CompareMethod.Text) = 0 Then
                    If dr(dc) = "NA" Then
                        configvar = "Unassigned"
                    Else
                        configvar = dr(dc)
                    End If
                    configvar = "Subnetmask" & ":" & configvar
                    lstdevconfdet.Items.Add(configvar)
                    Exit For
                End If
            Next
        Next
        dt.Rows.Clear()

    End Sub


    ''' <summary>
    ''' The first query only checks whether any interface has an IPv4 address other than 'UA'. If
    ''' one does, the device name is added as a header and the second query lists every interface,
    ''' unassigned ones included. This method lists only names without a dot; dotted subinterfaces
    ''' are always appended afterwards by proctodisp_subintdet.
    ''' </summary>
    Private Sub procto_add_ipaddandmaskaddandintnametolistbox()
        Dim con_ipout As String = ""
        Dim mystring As String
        Dim myintname As String
        Dim myarray() As String

        Dim Cmd As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip]<>'UA'", con)
        Cmd.Parameters.AddWithValue("@dev_name", If(dev_sel, ""))
        Dim dr As OleDbDataReader
        dr = Cmd.ExecuteReader()
        If dr.HasRows Then
            lstdevconfdet.Items.Add(dev_sel)
            Dim cmd1 As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
            cmd1.Parameters.AddWithValue("@dev_name", If(dev_sel, ""))
            Dim dr1 As OleDbDataReader
            dr1 = cmd1.ExecuteReader

            Do While dr1.Read
                mystring = dr1(0)
                myintname = mystring 'To store int_name 

                ' Abbreviation works on the converted name, but the ETHERNET test and the DHCP
                ' lookups below use the original name kept in myintname.
                mystring = functocheck_waninterfaces(mystring)
                If InStr(mystring, ".") = 0 Then
                    con_ipout = ""
                    ' Example: "FastEthernet0/1" splits into "FastEthernet0" and "1", so con_ipout
                    ' becomes "F0", mystring becomes "1" and inttyp becomes "F0/1". The entry then
                    ' reads "F0/1_ipaddress:Unassigned".
                    myarray = Split(mystring, "/")
                    If UBound(myarray) > 0 Then
                        con_ipout = Microsoft.VisualBasic.Left(myarray(0), 1)
                        Dim leftchar As String = Microsoft.VisualBasic.Right(myarray(0), 1)
                        con_ipout = con_ipout & leftchar
                        mystring = myarray(1)
                    End If
                    Dim twochar As String
                    ' For a name without a slash, the first and last characters are kept, so
                    ' "Serial1" becomes "S1". A single-character remainder is used as it stands.
                    If Len(mystring) > 1 Then
                        Dim Sfirst_char As String = Microsoft.VisualBasic.Left(mystring, 1)
                        Dim Stwo_char As String = Microsoft.VisualBasic.Right(mystring, 1)
                        Dim Sthird_char As String
                        Sthird_char = Microsoft.VisualBasic.Left(Stwo_char, 1)
                        If Not (Asc(Sthird_char) >= 49 And Asc(Sthird_char) <= 57) Then
                            Stwo_char = Microsoft.VisualBasic.Right(mystring, 1)
                        End If
                        twochar = Sfirst_char & Stwo_char
                    Else
                        twochar = mystring
                    End If

                    Dim inttyp As String

                    If con_ipout <> "" Then
                        inttyp = con_ipout & "/" & twochar
                    Else
                        inttyp = twochar
                    End If

                    Dim confipA, confsubnetA As String
                    ' Both "UA" and an empty value are shown as Unassigned, and that is the state
                    ' the DHCP fallback below looks for.
                    If dr1(1) = "UA" Or dr1(1) = "" Then
                        confipA = "Unassigned"
                    Else
                        confipA = dr1(1)
                    End If
                    ' When the address is unassigned and the interface name contains ETHERNET, the
                    ' DHCP-leased address is used instead. A lookup result of 'UA' still shows as
                    ' Unassigned.
                    If InStr(UCase(myintname), "ETHERNET") > 0 Then
                        If confipA = "Unassigned" Then
                            confipA = modcon.fnd_dhcp_add(myintname, dev_sel)
                        End If

                        If confipA = "UA" Then
                            confipA = "Unassigned"
                        End If
                    End If


                    Dim address As String = inttyp & "_ipaddress" & ":" & confipA
                    lstdevconfdet.Items.Add(address)
                    If dr1(2) = "UA" Or dr1(2) = "" Then
                        confsubnetA = "Unassigned"
                    Else
                        confsubnetA = dr1(2)
                    End If

                    ' Masks fall back the same way, but through this form's fnd_dhcp_maskadd
                    ' instead of the modcon lookup.
                    If InStr(UCase(myintname), "ETHERNET") > 0 Then
                        If confsubnetA = "Unassigned" Then
                            confsubnetA = fnd_dhcp_maskadd(myintname, dev_sel)
                        End If
                        If confsubnetA = "UA" Then
                            confsubnetA = "Unassigned"
                        End If
                    End If

                    Dim subnetadd As String = inttyp & "_Subnetmask" & ":" & confsubnetA
                    lstdevconfdet.Items.Add(subnetadd)


                End If

            Loop
            dr1.Close()
        Else
            ' When no interface has an assigned IPv4 address, the IPv6 table is tried. That method
            ' falls back in turn to a plain listing of all interfaces.
            confdet_ofipv6(dev_sel, dev_hostname)
        End If
        dr.Close()
        proctodisp_subintdet()


    End Sub


    ''' <summary>
    ''' Appends only interfaces whose converted name contains a dot, so the IPv4 listings and this
    ''' method never show the same interface. There is no DHCP fallback here: "UA" or empty values
    ''' are shown directly as Unassigned.
    ''' </summary>
    Private Sub proctodisp_subintdet()
        Dim myintname As String

        Dim myarray() As String

        Dim con_ipout As String = ""
        Dim Cmd As New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        Cmd.Parameters.AddWithValue("@dev_name", If(dev_sel, ""))
        Dim dr As OleDbDataReader
        dr = Cmd.ExecuteReader()
        Do While dr.Read
            myintname = dr(0)
            myintname = functocheck_waninterfaces(myintname)
            If InStr(myintname, ".") > 0 Then
                myarray = Split(myintname, "/")
                Dim Fchar As String
                Dim Stwochar As String
                Dim FSchar As String
                Dim FStwochar As String
                Dim tmpfnldot As String
                ' Example with a slash: "FastEthernet0/0.10" gives con_ipout "F0" and tmpfnldot
                ' "0.10", so inttyp is "F0/0.10".
                If UBound(myarray) > 0 Then
                    con_ipout = Microsoft.VisualBasic.Left(myarray(0), 1)
                    Fchar = Microsoft.VisualBasic.Right(myarray(0), 1)
                    con_ipout = con_ipout & Fchar
                    myintname = myarray(1)
                    tmpfnldot = myarray(1)
                Else
                    ' Example without a slash, with con_ipout empty: "Serial0.1" takes the
                    ' two-character tail ".1" and becomes "S0.1", while "Ethernet1.20" takes a
                    ' three-character tail and becomes "E1.20".
                    If Len(myintname) > 1 Then
                        Dim tmpsplit As String = UCase(Split(myintname, ".")(0))
                        FSchar = Microsoft.VisualBasic.Left(tmpsplit, 1)
                        FStwochar = Microsoft.VisualBasic.Right(tmpsplit, 1)
                        Stwochar = FSchar & FStwochar
                        Dim tmp As String
                        If tmpsplit = "SERIAL0" Then
                            tmp = Microsoft.VisualBasic.Right(myintname, 2)
                        Else
                            tmp = Microsoft.VisualBasic.Right(myintname, 3)
                        End If
                        If UCase(con_ipout) = "F0" Then
                            tmpfnldot = tmp
                        Else
                            tmpfnldot = Stwochar & tmp
                        End If
                    Else
                        tmpfnldot = myintname
                    End If
                End If
                Dim inttyp As String
                If con_ipout <> "" Then
                    inttyp = con_ipout & "/" & tmpfnldot
                Else
                    inttyp = tmpfnldot
                End If

                Dim confipA, confsubnetA As String 'address
                If dr(1) = "UA" Or dr(1) = "" Then
                    confipA = "Unassigned"
                Else
                    confipA = dr(1)
                End If

                Dim address As String = inttyp & "_ipaddress" & ":" & confipA
                lstdevconfdet.Items.Add(address)

                If dr(2) = "UA" Or dr(2) = "" Then
                    confsubnetA = "Unassigned"
                Else
                    confsubnetA = dr(2)
                End If

                Dim subnetadd As String = inttyp & "_Subnetmask" & ":" & confsubnetA
                lstdevconfdet.Items.Add(subnetadd)

            End If
        Loop
        dr.Close()
    End Sub


    ''' <summary>
    ''' Finds the device's dev_no from the first column of its device row; dev_ind stays 0 when the
    ''' name is not found. It then looks up the leased ip_add for that device and interface in
    ''' dhcp_info_tbl. When a lease exists, it returns mask_add from the row whose dhcp_type is
    ''' 'server', not from the interface's own row. Otherwise it returns "UA", which callers show as
    ''' Unassigned. When no server row exists, the result stays Nothing.
    ''' </summary>
    Public Function fnd_dhcp_maskadd(ByVal inttype As String, ByVal devname As String) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dev_ind As Integer
        Dim devadd As String
        Dim ret_add As String = ""

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            dev_ind = (dr(0))
        End If
        dr.Close()
        cmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & dev_ind & " and int_name =?", con)
        cmd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ret_add = dr.Item(0)
        End If
        dr.Close()
        If ret_add <> "UA" And ret_add <> "" Then
            cmd = New OleDbCommand("select mask_add from dhcp_info_tbl where dhcp_type='server'", con)
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                devadd = dr.Item(0)
                fnd_dhcp_maskadd = devadd
            End If
            dr.Close()
        Else
            fnd_dhcp_maskadd = "UA"
        End If

    End Function


    ''' <summary>
    ''' Returns the first column of the device row whose Device_Name equals dev_sel, or 0 when no
    ''' row matches. Both callers pass dev_sel.
    ''' </summary>
    Private Function functoret_deviceindex(ByVal strdevname As String) As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dev_ind As Integer = 0

        cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("@Device_Name", If(dev_sel, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            dev_ind = (dr(0))
        End If
        dr.Close()
        functoret_deviceindex = dev_ind
    End Function

    ''' <summary>
    ''' Device columns in the HostName row start at index 1 and run one after another in
    ''' routervariables. In the other table they sit at every second index from 2. The host name in
    ''' the first device column is looked up again to find its column, so dev_sel ends as, say, "R1"
    ''' while dev_hostname keeps the host name.
    ''' </summary>
    Private Sub procto_find_devselanddevhostname()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim fld_cnt As Integer = 0
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dr = cmd.ExecuteReader()
        dr.Read()
        fld_cnt = dr.FieldCount
        Dim index As Integer
        If rvblestble = "routervariables" Then
            index = 1
        Else
            index = 2
        End If

        dev_sel = dr(index)
        dev_hostname = dev_sel
        Dim fldindex As Integer
        If rvblestble = "routervariables" Then
            For fldindex = 1 To fld_cnt - 1
                If dr(fldindex) = dev_sel Then
                    dev_sel = dr.GetName(fldindex)
                    Exit For
                End If
            Next
        Else
            For fldindex = 2 To fld_cnt Step 2
                If dr(fldindex) = dev_sel Then
                    dev_sel = dr.GetName(fldindex)
                    Exit For
                End If
            Next
        End If
        ' Puts the host name in the combo's text before filldevin_combobox adds any items.
        cmbodevlist.Text = dr(index)
        dr.Close()
        lstdevconfdet.Items.Clear()


    End Sub

    ''' <summary>
    ''' Same column-name lookup as procto_find_devselanddevhostname. Here dev_sel already holds the
    ''' combo text, and neither the host name nor the combo is touched.
    ''' </summary>
    Private Sub procto_find_devselanddevhostname1()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim fld_cnt As Integer = 0
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dr = cmd.ExecuteReader()
        dr.Read()
        fld_cnt = dr.FieldCount
        Dim index As Integer
        If rvblestble = "routervariables" Then
            For index = 1 To fld_cnt - 1
                If dr(index) = dev_sel Then
                    dev_sel = dr.GetName(index)
                    Exit For
                End If
            Next
        Else
            For index = 2 To fld_cnt Step 2
                If dr(index) = dev_sel Then
                    dev_sel = dr.GetName(index)
                    Exit For
                End If
            Next
        End If

        dr.Close()
        lstdevconfdet.Items.Clear()


    End Sub

    ''' <summary>
    ''' These flag values send FormClosing into its plain-close branch.
    ''' </summary>
    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        gblnnetdgmclose = True
        blnselcloseclk = False
        blncloseclk = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Reads the values stored under CCNADSim\frmnetdgm. A Max of "2" maximizes the form, and "1"
    ''' keeps the designer geometry. Any other non-empty Max applies the saved Left, Top, Width and
    ''' Height unless all four are empty; each is converted from String implicitly. An empty Max
    ''' restores nothing.
    ''' </summary>
    Private Sub procto_restoreformsettings()
        Dim strleft, strtop, strwidth, strheight, strwinst As String

        strleft = GetSetting("CCNADSim", "frmnetdgm", "Left", "")
        strtop = GetSetting("CCNADSim", "frmnetdgm", "Top", "")
        strwidth = GetSetting("CCNADSim", "frmnetdgm", "Width", "")
        strheight = GetSetting("CCNADSim", "frmnetdgm", "Height", "")
        strwinst = GetSetting("CCNADSim", "frmnetdgm", "Max", "")
        If strwinst <> "" Then
            If strwinst = 2 Then
                Me.WindowState = FormWindowState.Maximized
            ElseIf strwinst <> 1 Then
                If strleft = "" And strtop = "" And strwidth = "" And strheight = "" Then
                Else
                    Me.Left = strleft
                    Me.Top = strtop
                    Me.Width = strwidth
                    Me.Height = strheight
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' IPv6 version of the interface listing. It reads IPV_Info and uses the combo text plus
    ''' "(IPV6_Address)" as the header. As in the IPv4 path, the first query checks for any assigned
    ''' address and the second lists every row. Entries take the form "F0/1:address" and
    ''' "F0/1_SubnetMask:mask", without the "_ipaddress" tag. When there is no assigned address, it
    ''' falls back to procto_add_ipmaskinterfacedetto_listbox.
    ''' </summary>
    Public Sub confdet_ofipv6(ByVal devname As String, ByVal devname1 As String)
        Dim Cmd As New OleDbCommand("select IPV_Info.int_name,IPV_Info.ip_fulladd,IPV_Info.subnet_mask from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]= IPV_Info.ref where [" & rdevtble & "].[dev_name]=? and IPV_Info.ip_fulladd<>'UA'", con)
        Cmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        Dim readcr As OleDbDataReader
        readcr = Cmd.ExecuteReader()
        If readcr.HasRows Then
            lstdevconfdet.Items.Add(cmbodevlist.Text & "(IPV6_Address)")
            Dim Cmd1 As New OleDbCommand("select IPV_Info.int_name,IPV_Info.ip_fulladd,IPV_Info.subnet_mask from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]= IPV_Info.ref where [" & rdevtble & "].[dev_name]=?", con)
            Cmd1.Parameters.AddWithValue("@dev_name", If(devname, ""))
            Dim readcr1 As OleDbDataReader
            readcr1 = Cmd1.ExecuteReader
            Dim tmp As String
            Dim confipA, confsubnetA As String

            Do While readcr1.Read
                tmp = readcr1(0)
                Dim mystring As String = tmp
                tmp = modsave.functocheck_waninterfaces(tmp)
                Dim strarray() As String = Split(tmp, "/")
                Dim comnip As String
                ' With a slash, the first and last characters of each of the first two parts are
                ' kept, so "FastEthernet0/1" becomes "F0/1". Any part after a second slash is
                ' dropped. Without a slash, the first and last characters are kept, so "Loopback0"
                ' becomes "L0".
                If UBound(strarray) > 0 Then
                    Dim firstchar As String = Microsoft.VisualBasic.Left(strarray(0), 1)
                    Dim lastchar As String = Microsoft.VisualBasic.Right(strarray(0), 1)
                    Dim Slash1 As String = Microsoft.VisualBasic.Left(strarray(1), 1)
                    If Len(strarray(1)) > 1 Then
                        Dim Slash2 As String = Microsoft.VisualBasic.Right(strarray(1), 1)
                        comnip = firstchar & lastchar & "/" & Slash1 & Slash2
                    Else
                        comnip = firstchar & lastchar & "/" & Slash1
                    End If
                Else
                    Dim firstchar As String = Microsoft.VisualBasic.Left(tmp, 1)
                    tmp = Microsoft.VisualBasic.Right(tmp, 1)
                    comnip = firstchar & tmp
                End If

                If readcr1(1) = "UA" Or readcr1(1) = "" Then
                    confipA = "Unassigned"
                Else
                    confipA = readcr1(1)
                End If
                ' The DHCP fallback uses the unconverted name in mystring, as the IPv4 listings
                ' do.
                If InStr(UCase(mystring), "ETHERNET") > 0 Then
                    If confipA = "Unassigned" Then
                        confipA = modcon.fnd_dhcp_add(mystring, devname)
                    End If
                    If confipA = "UA" Then
                        confipA = "Unassigned"
                    End If
                End If
                Dim address As String = comnip & ":" & confipA
                lstdevconfdet.Items.Add(address)

                If readcr1(2) = "UA" Or readcr1(2) = "" Then
                    confsubnetA = "Unassigned"
                Else
                    confsubnetA = readcr1(2)
                End If

                If InStr(UCase(mystring), "ETHERNET") > 0 Then
                    If confsubnetA = "Unassigned" Then
                        confsubnetA = fnd_dhcp_maskadd(mystring, devname)
                    End If
                    If confsubnetA = "UA" Then
                        confsubnetA = "Unassigned"
                    End If
                End If
                Dim subnetadd As String = comnip & "_SubnetMask:" & confsubnetA

                lstdevconfdet.Items.Add(subnetadd)

            Loop
            readcr1.Close()
        Else
            procto_add_ipmaskinterfacedetto_listbox(devname, devname1)

        End If
        readcr.Close()
    End Sub


    ''' <summary>
    ''' Last-resort listing, used when neither the IPv4 nor the IPv6 table has an assigned address.
    ''' It adds the combo text as a header, then every non-dotted interface with the same
    ''' abbreviation and DHCP fallback as the IPv4 path. con_ipout is reset for each row.
    ''' </summary>
    Private Sub procto_add_ipmaskinterfacedetto_listbox(ByVal devname As String, ByVal devname1 As String)
        Dim Cmd As OleDbCommand
        Dim readcr As OleDbDataReader
        Dim tmp, Devname2 As String
        Dim myarray() As String

        Dim con_ipout As String = ""
        lstdevconfdet.Items.Add(cmbodevlist.Text)
        Cmd = New OleDbCommand("SELECT [" & riptbl & "].[int_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        Cmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        readcr = Cmd.ExecuteReader()
        While readcr.Read
            tmp = readcr(0)
            Devname2 = tmp 'To store int_name 

            tmp = functocheck_waninterfaces(tmp)
            If InStr(tmp, ".") = 0 Then
                con_ipout = ""
                myarray = Split(tmp, "/")
                Dim twochar As String
                If UBound(myarray) > 0 Then
                    con_ipout = Microsoft.VisualBasic.Left(myarray(0), 1)
                    Dim leftchar As String = Microsoft.VisualBasic.Right(myarray(0), 1)
                    con_ipout = con_ipout & leftchar
                    tmp = myarray(1)
                End If
                If Len(tmp) > 1 Then
                    Dim Sfirst_char As String = Microsoft.VisualBasic.Left(tmp, 1)
                    Dim Stwo_char As String = Microsoft.VisualBasic.Right(tmp, 1)
                    Dim Sthird_char As String
                    Sthird_char = Microsoft.VisualBasic.Left(Stwo_char, 1)
                    If Not (Asc(Sthird_char) >= 49 And Asc(Sthird_char) <= 57) Then
                        Stwo_char = Microsoft.VisualBasic.Right(tmp, 1)
                    End If
                    twochar = Sfirst_char & Stwo_char
                Else
                    twochar = tmp
                End If
                Dim inttyp As String

                If con_ipout <> "" Then
                    inttyp = con_ipout & "/" & twochar
                Else
                    inttyp = twochar
                End If

                Dim confip, confsubnet As String  'for address
                If readcr(1) = "UA" Or readcr(1) = "" Then
                    confip = "Unassigned"
                Else
                    confip = readcr(1)
                End If
                If InStr(UCase(Devname2), "ETHERNET") > 0 Then
                    If confip = "Unassigned" Then
                        confip = modcon.fnd_dhcp_add(Devname2, devname)
                    End If

                    If confip = "UA" Then
                        confip = "Unassigned"
                    End If
                End If
                Dim address As String = inttyp & "_ipaddress" & ":" & confip

                lstdevconfdet.Items.Add(address)

                If readcr(2) = "UA" Or readcr(2) = "" Then
                    confsubnet = "Unassigned"
                Else
                    confsubnet = readcr(2)
                End If
                If InStr(UCase(Devname2), "ETHERNET") > 0 Then
                    If confsubnet = "Unassigned" Then
                        confsubnet = fnd_dhcp_maskadd(Devname2, devname)
                    End If

                    If confsubnet = "UA" Then
                        confsubnet = "Unassigned"
                    End If
                End If
                Dim subnetadd As String = inttyp & "_Subnetmask" & ":" & confsubnet

                lstdevconfdet.Items.Add(subnetadd)


            End If
        End While
        readcr.Close()
    End Sub


    ''' <summary>
    ''' Adds one item per device column of the HostName row, using the same column layout as the
    ''' resolve methods. Setting SelectedIndex to 0 raises SelectedIndexChanged, which fills the
    ''' list; clearing the list afterwards discards that output, so the caller can build its own. At
    ''' least one device column is needed, or setting the index throws.
    ''' </summary>
    Private Sub filldevin_combobox()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim fld_cnt As Integer = 0
        Dim index As Integer = 0
        cmbodevlist.Items.Clear()
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dr = cmd.ExecuteReader()
        dr.Read()
        fld_cnt = dr.FieldCount
        If rvblestble = "routervariables" Then
            For index = 1 To fld_cnt - 1
                cmbodevlist.Items.Add(dr(index))
            Next
        Else
            For index = 2 To fld_cnt Step 2
                cmbodevlist.Items.Add(dr(index))
            Next
        End If
        dr.Close()
        cmbodevlist.SelectedIndex = 0

        lstdevconfdet.Items.Clear()

    End Sub

    ''' <summary>
    ''' Rebuilds the list for the chosen host name. procto_find_devselanddevhostname1 resolves it to
    ''' a column name and clears the list first. The switch branch adds the combo text as its own
    ''' header, because fetch_ipaddandmaskfor_switch adds none.
    ''' </summary>
    Private Sub cmbodevlist_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbodevlist.SelectedIndexChanged
        dev_sel = cmbodevlist.Text

        procto_find_devselanddevhostname1()
        Dim intdexofseldev As Integer
        intdexofseldev = functoret_deviceindex(dev_sel)
        If intdexofseldev <> 2 Then

            procto_add_ipaddandmaskaddandintnametolistbox()
        Else 'for switch

            lstdevconfdet.Items.Add(cmbodevlist.Text)
            fetch_ipaddandmaskfor_switch()
        End If
    End Sub

    ''' <summary>
    ''' With a device chosen, this sets the shared device, its column name, the device index, the
    ''' category and the prompt, and resets the session flags. The select flag is set even when the
    ''' combo is empty, so FormClosing keeps gblnnetdgmclose False either way. Unlike
    ''' proctoseldevandexit, startpmt is not reset here.
    ''' </summary>
    Private Sub butselandexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butselandexit.Click

        If cmbodevlist.Text <> "" Then
            device = cmbodevlist.Text
            fetchhostnameforthe_device()
            fetchdeviceindexfromtable()
            gblnnetdgmclose = False
            dev_select = True
            userpasscheck = False
            linepass = False
            outputdisp = False
            buffer1 = ""
            response = "nill"   'purpose is to get the  next command instead of start of prompt.
            moredisp = False
        End If
        blnselcloseclk = True
        blncloseclk = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps the host name in device to its column name in deviceused, using the same column layout
    ''' as filldevin_combobox. Only the routervariables branch also records prevdev and prevdevused.
    ''' When no column matches, deviceused keeps its previous value.
    ''' </summary>
    Private Sub fetchhostnameforthe_device()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim fld_cnt As Integer
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dr = cmd.ExecuteReader()
        dr.Read()
        fld_cnt = dr.FieldCount      'to know the no.of fields
        'For each field name store
        Dim index As Integer
        If rvblestble = "routervariables" Then
            For index = 1 To fld_cnt - 1
                If dr(index) = device Then
                    deviceused = dr.GetName(index)
                    prevdev = device
                    prevdevused = deviceused
                    Exit For
                End If
            Next
        Else
            For index = 2 To fld_cnt Step 2
                If dr(index) = device Then
                    deviceused = dr.GetName(index)
                    Exit For
                End If
            Next
        End If
        dr.Close()

    End Sub


    ''' <summary>
    ''' Takes dev_used_ind from the first column and device_cat from the second column of the device
    ''' row for deviceused. When no row matches, both keep their previous values. The prompt is ":"
    ''' for index 3 and "&gt;" otherwise, and prompt1 puts the host name first, so host "R1" gives
    ''' "R1&gt;".
    ''' </summary>
    Private Sub fetchdeviceindexfromtable()
        Dim cmd1 As OleDbCommand = New OleDbCommand("select * from device where Device_Name = ?", con)
        cmd1.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader()
        If dr1.HasRows Then
            dr1.Read()
            dev_used_ind = (dr1(0))
            device_cat = (dr1(1))
        End If
        dr1.Close()
        If dev_used_ind = 3 Then ' namely in the case of Calranex ASA
            prompt = ":"
            prompt1 = device & ":"
        Else
            prompt = ">"
            prompt1 = device & ">"
        End If
    End Sub


    ''' <summary>
    ''' With gblnopenexp False, the click is tested against every Panel rectangle in
    ''' netdgm_devcoord, edges included. The first hit takes the control name from column 6 and
    ''' turns it into a host name, then selects the device and closes the form. Otherwise the
    ''' fixed-size boxes in the devicenames table are used.
    ''' </summary>
    Private Sub picnetdgm_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseDown
        Dim currentX As Single = e.X
        Dim currentY As Single = e.Y
        Dim coord_left1, coord_width1, coord_top1, coord_height1 As Single
        Dim CtlNam As String
        Dim cmd1 As OleDbCommand
        Dim dr1 As OleDbDataReader
        If gblnopenexp = False Then
            cmd1 = New OleDbCommand("select * from netdgm_devcoord where CtlType='Panel'", con)
            dr1 = cmd1.ExecuteReader
            While dr1.Read
                coord_left1 = dr1("CtlLeft")
                coord_top1 = dr1("CtlTop")
                coord_height1 = dr1("CtlHeight")
                coord_width1 = dr1("CtlWidth")
                If currentX >= coord_left1 And currentX <= coord_left1 + coord_width1 And currentY >= coord_top1 And currentY <= coord_top1 + coord_height1 Then
                    CtlNam = dr1(6)
                    dev_sel = functorethostname(CtlNam)
                    proctoseldevandexit()
                    Exit While
                Else
                    picnetdgm.Cursor = Cursors.Default
                End If
            End While
            dr1.Close()
        ElseIf gblnopenexp = True Then 'if netdgm picture is saved in an installed location
            check_thecoordinatesin_devicenamestable(currentX, currentY)
        End If
    End Sub


    ''' <summary>
    ''' devicenames supplies the name in column 1 and the top-left corner in columns 2 and 3, and
    ''' each device gets a 50-pixel square. Example: left 100 and top 40 accept clicks with x from
    ''' 100 to 150 and y from 40 to 90.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable(ByVal clickx As Single, ByVal clicky As Single)
        Dim Devname As String
        Dim ctlleft As Single
        Dim ctltop As Single
        Dim cmd1 As New OleDbCommand("select * from devicenames", con)
        Dim dr1 As OleDbDataReader
        dr1 = cmd1.ExecuteReader
        While dr1.Read
            ctlleft = dr1(2)
            ctltop = dr1(3)
            If clickx >= ctlleft And clickx <= ctlleft + 50 Then
                If clicky >= ctltop And clicky <= ctltop + 50 Then
                    Devname = dr1(1)
                    dev_sel = functorethostname(Devname)
                    proctoseldevandexit()
                    Exit While
                End If
            End If
        End While
        dr1.Close()
    End Sub

    ''' <summary>
    ''' Reverses the column lookups. It returns the value in the HostName row's column whose name
    ''' matches the trimmed input, ignoring case. When no column matches, the input comes back
    ''' unchanged and is then used as the host name.
    ''' </summary>
    Private Function functorethostname(ByVal imgname As String)
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, Trim(imgname), CompareMethod.Text) = 0 Then
                    imgname = dr(dc)
                    Exit For
                End If
            Next
        Next
        dt.Rows.Clear()
        functorethostname = imgname
    End Function

    ''' <summary>
    ''' Does nothing while dev_sel is empty, so the form stays open. Otherwise it does what the
    ''' select button does, also resets startpmt, and closes with the select flags.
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
            response = "nill"   'purpose is to get the  next command instead of start of prompt.
            moredisp = False
            startpmt = False
            blnselcloseclk = True
            blncloseclk = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Panel rectangles as MouseDown, so the hand cursor shows exactly where a click
    ''' would select a device. The table is read again on every mouse move.
    ''' </summary>
    Private Sub picnetdgm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseMove
        Dim currentX As Single = e.X
        Dim currentY As Single = e.Y
        Dim coord_left1, coord_width1, coord_top1, coord_height1 As Single
        Dim cmd1 As OleDbCommand
        Dim dr1 As OleDbDataReader
        If gblnopenexp = False Then
            cmd1 = New OleDbCommand("select * from netdgm_devcoord where CtlType='Panel'", con)
            dr1 = cmd1.ExecuteReader
            While dr1.Read
                coord_left1 = dr1("CtlLeft")
                coord_top1 = dr1("CtlTop")
                coord_height1 = dr1("CtlHeight")
                coord_width1 = dr1("CtlWidth")
                If currentX >= coord_left1 And currentX <= coord_left1 + coord_width1 And currentY >= coord_top1 And currentY <= coord_top1 + coord_height1 Then
                    picnetdgm.Cursor = functoget_handcursor()
                    Exit While
                Else
                    picnetdgm.Cursor = Cursors.Default
                End If
            End While
            dr1.Close()
        ElseIf gblnopenexp = True Then
            check_thecoordinatesin_devicenamestable_inmousemove(currentX, currentY)
        End If

    End Sub

    ''' <summary>
    ''' Uses a 30-pixel square, smaller than the 50-pixel square the click test uses. The hand
    ''' therefore shows only over the top-left part of each clickable area.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable_inmousemove(ByVal clickx As Single, ByVal clicky As Single)
        Dim ctlleft As Single
        Dim ctltop As Single

        Dim cmd1 As New OleDbCommand("select * from devicenames", con)
        Dim dr1 As OleDbDataReader
        dr1 = cmd1.ExecuteReader
        While dr1.Read
            ctlleft = dr1(2)
            ctltop = dr1(3)
            If clickx >= ctlleft And clickx <= ctlleft + 30 And clicky >= ctltop And clicky <= ctltop + 30 Then
                picnetdgm.Cursor = functoget_handcursor()
                Exit While
            Else
                picnetdgm.Cursor = Cursors.Default
            End If
        End While
        dr1.Close()
    End Sub

    ''' <summary>
    ''' Skips lines up to a trimmed "&lt;img_coordinates&gt;" marker, then replaces every row of
    ''' netdgm_devcoord with the records that follow. Each trimmed line is the next field in column
    ''' order, a line starting with "EOR" inserts the collected record, and the first empty line
    ''' stops the import. Example: a three-column table needs three value lines followed by "EOR".
    ''' Without the marker, the table is still emptied and nothing is inserted.
    ''' </summary>
    Private Sub fetchdevcoord_savetotable()
        Dim fldstr As String = ""
        Dim valstr As String = ""
        Dim i As Integer
        Dim fldtyp() As String
        Dim fldvals As New List(Of Object)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim tmp As String = App_path() & expfilepath
        If File.Exists(tmp) = True Then
            Dim fs As New FileStream(tmp, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            Try
            Dim buff As String
            While sr.Peek <> -1
                buff = sr.ReadLine
                buff = Trim(buff)
                If buff = "<img_coordinates>" Then
                    Exit While
                End If
            End While
            cmd = New OleDbCommand("select * from netdgm_devcoord", con)
            cmd.ExecuteNonQuery()
            dr = cmd.ExecuteReader()
            dr.Read()
            ' Column names and .NET type names are taken from the table itself, so the file must
            ' list values in the table's column order.
            ReDim fldtyp(dr.FieldCount - 1)

            For i = 0 To dr.FieldCount - 1
                fldstr = fldstr & dr.GetName(i) & ","
                fldtyp(i) = dr.GetFieldType(i).ToString
            Next
            dr.Close()
            ' Removes the trailing comma from the column list.
            fldstr = Microsoft.VisualBasic.Left(fldstr, Len(fldstr) - 1)
            i = 0
            Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from netdgm_devcoord", con)
            cmd1.ExecuteNonQuery()
            While sr.Peek <> -1
                buff = sr.ReadLine

                buff = Trim(buff)
                If buff = "" Then
                    Exit While
                ElseIf InStr(buff, "EOR") = 1 Then
                    ' Removes the trailing comma after the last "?" placeholder. OLE DB binds the
                    ' parameters by position in the order they were added.
                    valstr = Microsoft.VisualBasic.Left(valstr, Len(valstr) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into netdgm_devcoord(" & fldstr & ") values(" & valstr & ")", con)
                    For Each fldval As Object In fldvals
                        cmd2.Parameters.AddWithValue("?", fldval)
                    Next
                    cmd2.ExecuteNonQuery()
                    valstr = ""
                    fldvals.Clear()
                    i = 0
                Else
                    ' The value's position within the record, i, chooses the column type used to
                    ' convert it.
                    fldvals.Add(functoconv_fieldvalue(buff, fldtyp(i)))
                    valstr = valstr & "?,"
                    i = i + 1
                End If
            End While
            Finally
                sr.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Turns one text value into the column's type, named as GetFieldType().ToString gives it, such
    ''' as "System.Int32". An unresolvable type or a String column returns the text unchanged, and
    ''' an empty text becomes DBNull. Booleans accept integers, so "0" gives False and "-1" gives
    ''' True. Other types use ChangeType with the invariant culture, so "1.5" always parses with a
    ''' dot.
    ''' </summary>
    Private Function functoconv_fieldvalue(ByVal strval As String, ByVal strtype As String) As Object
        Dim fldtype As Type = Type.GetType(strtype)
        If fldtype Is Nothing OrElse fldtype Is GetType(String) Then
            Return strval
        End If
        If strval = "" Then
            Return DBNull.Value
        End If
        If fldtype Is GetType(Boolean) Then
            Dim intval As Integer
            If Integer.TryParse(strval, intval) Then
                Return intval <> 0
            End If
        End If
        Return Convert.ChangeType(strval, fldtype, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Gives the panel focus on mouse entry so that MouseWheel events reach it.
    ''' </summary>
    Private Sub panelnetdgm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelnetdgm.MouseEnter
        panelnetdgm.Focus()
    End Sub

    ''' <summary>
    ''' Each wheel event moves the vertical scroll by 2 units, up for a positive Delta and down
    ''' otherwise, clamped to the scroll bar's Minimum and Maximum.
    ''' </summary>
    Private Sub panelnetdgm_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles panelnetdgm.MouseWheel
        If e.Delta > 0 Then
            If panelnetdgm.VerticalScroll.Value - 2 >= panelnetdgm.VerticalScroll.Minimum Then
                panelnetdgm.VerticalScroll.Value -= 2
            Else
                panelnetdgm.VerticalScroll.Value = panelnetdgm.VerticalScroll.Minimum
            End If
        Else
            If panelnetdgm.VerticalScroll.Value + 2 <= panelnetdgm.VerticalScroll.Maximum Then
                panelnetdgm.VerticalScroll.Value += 2
            Else
                panelnetdgm.VerticalScroll.Value = panelnetdgm.VerticalScroll.Maximum
            End If
        End If
    End Sub


End Class
