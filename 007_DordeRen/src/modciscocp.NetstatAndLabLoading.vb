Imports System.IO
Imports System.Data.OleDb

Partial Module modciscocp


    Function proctodisp_netstatdet() As String
        Dim lstrnetstat_tab As String = ""
        Dim lstrlocaladdress_tab As String = ""
        Dim lstrrtdevice_no, lintlocalport, lintremport As Integer
        Dim lstrremaddress_tab As String = ""
        Dim lstrtelnet1, lstrtelnet2, lstrtelnet3 As String

        ' The three peer names come from the router-variables table through telnethostdet; a value
        ' of "nill" or an empty string means that slot has no peer, and its row is skipped below.
        lstrtelnet1 = telnethostdet("telneted_host1")
        lstrtelnet2 = telnethostdet("telneted_host2")
        lstrtelnet3 = telnethostdet("telneted_host3")

        lstrrtdevice_no = fetchdeviceid()

        ' The device number is the ref key into the IP table, and column 3 of the first matching
        ' row is taken as the local address. With no matching row the address stays empty, so only
        ' ":port" is shown.
        Dim cmd4 As New OleDbCommand("select * from " + riptbl + " where ref=" & lstrrtdevice_no, con)
        Dim dr4 As OleDbDataReader = cmd4.ExecuteReader()
        If dr4.HasRows Then
            dr4.Read()
            lstrlocaladdress_tab = dr4(3)
        End If
        dr4.Close()
        lintlocalport = generate_randomnumber()
        lstrlocaladdress_tab = lstrlocaladdress_tab & ":" & lintlocalport


        lstrnetstat_tab = "Active Connections" & vbCrLf & "Proto  Local Address         Foreign Address       State" & vbCrLf

        If lstrtelnet1 <> "nill" And lstrtelnet1 <> "" Then
            lintremport = generate_randomnumber()

            ' The peer name is resolved to its device row, and column 0 of that row goes to
            ' retipaddofthedevice as the ref number. The peer's address therefore comes from the
            ' same IP table as the local one. The three peer blocks differ only in which variable
            ' they read.
            Dim cmd5 As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
            cmd5.Parameters.AddWithValue("@dev_name", lstrtelnet1)
            dr4 = cmd5.ExecuteReader()
            dr4.Read()
            lstrrtdevice_no = dr4(0)
            dr4.Close()

            lstrremaddress_tab = retipaddofthedevice(lstrrtdevice_no)

            lstrremaddress_tab = lstrremaddress_tab & ":" & lintremport

            lstrnetstat_tab = lstrnetstat_tab & "TCP    " & lstrlocaladdress_tab & Space(22 - Len(lstrlocaladdress_tab)) & lstrremaddress_tab & Space(22 - Len(lstrremaddress_tab)) & "Established" & vbCrLf
        End If


        If lstrtelnet2 <> "nill" And lstrtelnet2 <> "" Then
            lintremport = generate_randomnumber()

            Dim cmd6 As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
            cmd6.Parameters.AddWithValue("@dev_name", lstrtelnet2)
            dr4 = cmd6.ExecuteReader()
            dr4.Read()
            lstrrtdevice_no = dr4(0)
            dr4.Close()

            lstrremaddress_tab = retipaddofthedevice(lstrrtdevice_no)

            lstrremaddress_tab = lstrremaddress_tab & ":" & lintremport
            lstrnetstat_tab = lstrnetstat_tab & "TCP    " & lstrlocaladdress_tab & Space(22 - Len(lstrlocaladdress_tab)) & lstrremaddress_tab & Space(22 - Len(lstrremaddress_tab)) & "Established" & vbCrLf
        End If

        If lstrtelnet3 <> "nill" And lstrtelnet3 <> "" Then
            lintremport = generate_randomnumber()

            Dim cmd7 As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
            cmd7.Parameters.AddWithValue("@dev_name", lstrtelnet3)
            dr4 = cmd7.ExecuteReader()
            dr4.Read()
            lstrrtdevice_no = dr4(0)

            dr4.Close()

            lstrremaddress_tab = retipaddofthedevice(lstrrtdevice_no)

            lstrremaddress_tab = lstrremaddress_tab & ":" & lintremport
            lstrnetstat_tab = lstrnetstat_tab & "TCP    " & lstrlocaladdress_tab & Space(22 - Len(lstrlocaladdress_tab)) & lstrremaddress_tab & Space(22 - Len(lstrremaddress_tab)) & "Established" & vbCrLf
        End If

        Return lstrnetstat_tab
    End Function

    ''' <summary>
    ''' Returns an integer from 1000 to 5000 inclusive. Rnd yields a value in [0,1), which is scaled
    ''' by 4001, offset by 1000 and truncated by Int. For example Rnd = 0.5 gives Int(2000.5 + 1000)
    ''' = 3000. Randomize reseeds from the system timer on each call.
    ''' </summary>
    Private Function generate_randomnumber() As Integer
        Dim lintport_number, llower As Integer

        Randomize()
        llower = 1000
        lintport_number = Int((5000 - llower + 1) * Rnd + llower)

        Return lintport_number
    End Function
    'Fn to return the IP addr of the device
    ''Parameter:dev_num(here dev num is the ref no so its the ref no val in the device table for that device. It is not the PRI KEY)
    Private Function retipaddofthedevice(ByVal dev_num As Integer) As String
        Dim ipaddofdevice As String = ""
        ' Column 3 of the first row with a matching ref is returned; when no row matches, the
        ' result is the empty string.
        Dim cmd8 As New OleDbCommand("SELECT * from " + riptbl + " where ref = " & dev_num, con)
        Dim dtreader1 As OleDbDataReader = cmd8.ExecuteReader
        If dtreader1.HasRows Then
            dtreader1.Read()
            ipaddofdevice = dtreader1(3)
        End If
        dtreader1.Close()

        Return ipaddofdevice
    End Function
    ''' <summary>
    ''' Reads the router-variables row whose Config_Variable equals thostname and returns the value
    ''' in the column named after deviceused, with names compared case-insensitively. If there is no
    ''' such row or no such column, the result is "".
    ''' </summary>
    Private Function telnethostdet(ByVal thostname As String) As String

        Dim dt As New DataTable()
        Dim telnetedhost As String = ""


        Dim da1 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ?", con)
        da1.SelectCommand.Parameters.AddWithValue("@Config_Variable", thostname)
        da1.Fill(dt)

        ' The inner Exit For leaves the column loop once the device column is found. The outer
        ' Exit For stops after the first row, so duplicate rows for the same variable are ignored.
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    telnetedhost = row(col)
                    Exit For
                End If
            Next col
            Exit For
        Next row

        dt.Rows.Clear()


        Return telnetedhost
    End Function

    ''' <summary>
    ''' Loads a lab file into the simulator database. It refuses while a form is open, resets the
    ''' tables, runs the file parsers in sequence and then clears console state. The success message
    ''' appears only when the file was found, since both failure branches exit earlier.
    ''' </summary>
    Public Sub procto_loadlab(lab_path As String)

        If blnisfrunning = True Then
            MsgBox("Please close the opened form before loading the lab", MsgBoxStyle.OkOnly, "GNC")
            Exit Sub
        End If
        gblnopenexp = False

        ' expfilepath keeps the path exactly as passed in, before gstrpath is prepended.
        expfilepath = ""
        expfilepath = lab_path

        If lab_path = "" Then
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
            Exit Sub
        End If

        functoret_labpathext(lab_path)

        ' The lab path is appended directly to gstrpath with no separator added, so lab_path must
        ' carry its own leading separator where one is needed.
        lab_path = gstrpath & lab_path

        If Not File.Exists(lab_path) Then
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
            Exit Sub
        Else
            current_configfile = lab_path
            ' Table names must be set before delete_tableentries, which drops the table named by
            ' rvblestble. They must also be set before the parsers, which build their queries from
            ' these names.
            assigndeftableto_variables()

            ''First clear all the entries in the tables
            delete_tableentries()

            ''obtain the commands from config template(Make sure that the config template is updated)


            ReDim ipaddarr(0)
            ' ReDim without Preserve discards any entries left from a previous lab, leaving a
            ' single empty element in each array.
            ReDim redist_prot(0)

            ' Recreates the router-variables table that delete_tableentries just dropped.
            ' telnethostdet later reads this table, so the drop and the rebuild must stay in this
            ' order.
            insertdatato_routervartable()
            delcolumn()
            openfile(lab_path)
            fetch_netdesfromfile(lab_path)
            subint_fromfile(lab_path)
            spanningtreeswmacaddr_fromfile(lab_path)
            devcoordinates_fromfile(lab_path)
            devconntype_fromfile(lab_path)
            bgptableinfo_fromfile(lab_path)

            fetch_netdgmpathfromlabpath(lab_path)

            fetchthedevusedandind()

            updateintstatefor_pc()

            populate_arptable()
            rempcswitchfrom_inttbl()
            fetchdatafrom_ethiplisttable()
            add_sw_riplist()
            ' Console display state is reset so output from the previous lab does not carry over;
            ' response goes back to "nill".
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
        End If
        MsgBox("Lab has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")

    End Sub

    ''' <summary>
    ''' Empties each listed simulator table with DELETE and then drops the router-variables table
    ''' entirely. The drop needs rvblestble to hold a table name and that table to exist; otherwise
    ''' ExecuteNonQuery raises an OleDbException, which propagates from here.
    ''' </summary>
    Private Sub delete_tableentries()


        Dim lcmd1 As New OleDbCommand("DELETE * from device", con)
        lcmd1.ExecuteNonQuery()
        Dim lcmd2 As New OleDbCommand("DELETE * from vlan_info", con)
        lcmd2.ExecuteNonQuery()
        Dim lcmd3 As New OleDbCommand("DELETE * from mac_addr", con)
        lcmd3.ExecuteNonQuery()
        Dim lcmd4 As New OleDbCommand("DELETE * from port_security", con)
        lcmd4.ExecuteNonQuery()
        Dim lcmd5 As New OleDbCommand("DELETE * from int_device", con)
        lcmd5.ExecuteNonQuery()
        Dim lcmd6 As New OleDbCommand("DELETE * from int_det", con)
        lcmd6.ExecuteNonQuery()
        Dim lcmd7 As New OleDbCommand("DELETE * from eth_iplist", con)
        lcmd7.ExecuteNonQuery()
        Dim lcmd8 As New OleDbCommand("DELETE * from sw_riplist", con)
        lcmd8.ExecuteNonQuery()
        Dim lcmd9 As New OleDbCommand("delete * from IPV_Info", con)
        lcmd9.ExecuteNonQuery()
        Dim lcmd10 As New OleDbCommand("delete * from dhcp_info_tbl", con)
        lcmd10.ExecuteNonQuery()

        Dim lcmd11 As New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        lcmd11.ExecuteNonQuery()
        Dim lcmd12 As New OleDbCommand("delete * from IPV6_rip_info", con)
        lcmd12.ExecuteNonQuery()
        Dim lcmd13 As New OleDbCommand("delete * from IPV6_riprouter_info", con)
        lcmd13.ExecuteNonQuery()
        Dim lcmd14 As New OleDbCommand("delete * from IPV6_eigrp_info", con)
        lcmd14.ExecuteNonQuery()
        Dim lcmd15 As New OleDbCommand("delete * from stp_info", con)
        lcmd15.ExecuteNonQuery()

        Dim lcmd16 As New OleDbCommand("delete * from stp_portinfo", con)
        lcmd16.ExecuteNonQuery()
        Dim lcmd17 As New OleDbCommand("delete * from switch_macaddr", con)
        lcmd17.ExecuteNonQuery()

        Dim lcmd18 As New OleDbCommand("delete * from redist_tbl", con)
        lcmd18.ExecuteNonQuery()

        Dim lcmd19 As New OleDbCommand("delete * from MPLS_prot_det", con)
        lcmd19.ExecuteNonQuery()

        ' Dropping rather than clearing lets insertdatato_routervartable rebuild the table with
        ' only its Config_Variable column.
        Dim lcmd As OleDbCommand = New OleDbCommand("DROP TABLE " + rvblestble, con)
        lcmd.ExecuteNonQuery()

        lcmd.Dispose()


    End Sub

    ''' <summary>
    ''' Returns up to three characters after the last dot, or "" when there is no dot. For
    ''' "lab1.net", InStrRev gives 5 and Mid from 6 for 3 chars gives "net"; "a.json" gives "jso".
    ''' </summary>
    Private Function functoret_labpathext(ByVal lbpath As String) As String
        Dim lchpos As Integer
        Dim lfilext As String = ""
        lchpos = InStrRev(lbpath, ".")

        If lchpos > 0 Then
            lfilext = Mid(lbpath, lchpos + 1, 3)
        End If


        Return lfilext
    End Function
    ''' <summary>
    ''' Looks up lab_name in gstrpath\load_labs1.txt, a file of key=value lines, and returns the
    ''' labpath value that follows a matching labname line. It returns "" when the file is missing,
    ''' when the lab is not listed, or when a blank line is met.
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim lifpresent As Boolean = False
        Dim lfname As String = gstrpath + "\load_labs1.txt"
        Dim lstrline As String()
        Dim strlinetoread, relative_path As String

        relative_path = ""

        If File.Exists(lfname) Then

            Dim fs As New FileStream(lfname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            While sr.Peek <> -1
                strlinetoread = sr.ReadLine()
                strlinetoread = Trim(strlinetoread)
                ' A blank line stops the scan at once with a message. Because the trimmed line is
                ' "", the caller receives "".
                If strlinetoread = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.OkOnly, "GNC")
                    sr.Close()
                    Return strlinetoread
                End If
                lstrline = Split(strlinetoread, "=")
                lstrline(0) = Trim(lstrline(0))

                If lstrline(0) = "labname" Then

                    ' Once set, the flag stays true, so the first labpath line after the matching
                    ' labname is the one returned.
                    If Trim(lstrline(1)) = lab_name Then
                        lifpresent = True
                    End If
                ElseIf lstrline(0) = "labpath" Then
                    If lifpresent = True Then
                        relative_path = Trim(lstrline(1))
                        Exit While
                    End If

                End If
            End While
            sr.Close()
        End If


        Return relative_path
    End Function

    ''' <summary>
    ''' Sets the global table names used by the queries in this module; procto_loadlab runs it
    ''' before any table is touched.
    ''' </summary>
    Private Sub assigndeftableto_variables()
        rvblestble = "routervariables"
        rdevtble = "rout_dev"
        riptbl = "route_ip"

        osdevtble = "ospf_dev"

        osiptbl = "ospf_ip"

        eidevtble = "eigrp_dev"
        eiiptbl = "eigrp_ip"
        tbl_nat_dev = "nat_dev"
        tbl_nat_inout = "nat_inout"
        frdevtble = "frame_device"
        friptble = "frame_ip"
        frmaptble = "frame_map"
        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"

    End Sub

    ''' <summary>
    ''' Creates the router-variables table with one TEXT column and copies every Config_Variable
    ''' from config_template into it, one parameterised INSERT per row. CREATE TABLE fails if the
    ''' table still exists, so this relies on delete_tableentries having dropped it.
    ''' </summary>
    Private Sub insertdatato_routervartable()


        Dim lcmd As OleDbCommand = New OleDbCommand("CREATE TABLE " + rvblestble + " (Config_Variable TEXT)", con)
        lcmd.ExecuteNonQuery()
        Dim lcmd1 As OleDbCommand = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        Dim dtreader As OleDbDataReader = lcmd1.ExecuteReader()
        Dim lconfigproperty As String

        While dtreader.Read
            lconfigproperty = dtreader(0)
            lcmd1 = New OleDbCommand("INSERT INTO " + rvblestble + " (Config_Variable) VALUES (?)", con)
            lcmd1.Parameters.AddWithValue("@Config_Variable", lconfigproperty)
            lcmd1.ExecuteNonQuery()

        End While
        dtreader.Close()

    End Sub

    ''' <summary>
    ''' Parses the BGP section of the lab file into the BGP device and interface tables, then fills
    ''' in next-hop addresses. The section begins after a "&lt;bgp information&gt;" line and ends at
    ''' "&lt;switchmacaddress&gt;". Inside it, a bracketed tag without a device-type prefix gives
    ''' the device number, and a tag with one gives the device name. Each plain line is one column
    ''' value for the current interface row.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim lstrline, fields As String

        Dim lstrtemp As String = ""
        Dim line As String
        Dim columnlist() As String
        Dim str1 As String
        Dim i, j As Integer
        Dim currentdev_ind As String

        Dim currentdev_device As String = ""
        Dim temp_dev As String


        If File.Exists(fname) Then
            Using fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
            ' If the start marker is never found, this loop consumes the whole file and the
            ' parsing loop below does not run. procto_addnexthopdet still runs afterwards.
            While sr.Peek <> -1
                lstrline = sr.ReadLine()
                lstrline = Trim(lstrline)
                If lstrline = "<bgp information>" Then
                    Exit While
                End If
            End While


            currentdev_ind = ""
            str1 = ""


            ' The interface table is opened only to read its column metadata. str1 becomes the
            ' comma-separated column list for the INSERTs, and columnlist holds each column's .NET
            ' type name in the same order the value lines fill them.
            Dim cmd1 As New OleDbCommand("select * from " + bgpiptbl, con)
            Dim dr1 As OleDbDataReader = cmd1.ExecuteReader
            dr1.Read()
            Dim lintcouns As Integer = dr1.FieldCount - 1
            ReDim columnlist(lintcouns)

            For i = 0 To lintcouns
                str1 = str1 & dr1.GetName(i) + ","
                columnlist(i) = dr1.GetFieldType(i).ToString
            Next i
            dr1.Close()
            ' Left drops the trailing comma, so "ref,int_name," becomes "ref,int_name".
            str1 = Left(str1, Len(str1) - 1)

            j = 0
            ' Values accumulate in lstrtemp as "v1,v2,...," while j counts which column the next
            ' line fills. A row is inserted only when the next number tag or the end marker
            ' arrives, so values still pending when the file ends without "<switchmacaddress>" are
            ' not inserted.
            While sr.Peek <> -1
                lstrline = sr.ReadLine()
                lstrline = Trim(lstrline)
                If lstrline = "<switchmacaddress>" And Trim(lstrtemp) <> "" Then
                    lstrtemp = Left(lstrtemp, Len(lstrtemp) - 1)
                    Dim lcmd6 As New OleDbCommand("insert into " + bgpiptbl + "(" + str1 + ") values(" + lstrtemp + ")", con)
                    lcmd6.ExecuteNonQuery()
                    lstrtemp = ""
                    j = 0
                    Exit While
                ElseIf lstrline = "<switchmacaddress>" Then
                    Exit While
                ElseIf (InStr(lstrline, "<R") Or InStr(lstrline, "<PC") Or InStr(lstrline, "<SW") Or InStr(lstrline, "<WS") Or InStr(lstrline, "<2950")) = 0 Then
                    If InStr(lstrline, "<") > 0 Then
                        ''FOR every change in device
                        If Trim(lstrtemp) <> "" Then
                            lstrtemp = Left(lstrtemp, Len(lstrtemp) - 1)
                            Dim lcmd7 As New OleDbCommand("insert into " + bgpiptbl + "(" + str1 + ") values(" + lstrtemp + ")", con)
                            lcmd7.ExecuteNonQuery()
                            j = 0

                            ' Mid strips the first and last character, so "<12>" yields "12". The
                            ' comma that is added and then removed leaves currentdev_ind as the
                            ' bare number, which the device-name branch places unquoted in its
                            ' SQL.
                            currentdev_device = Mid(lstrline, 2, Len(lstrline) - 2) + ","
                            currentdev_ind = currentdev_device
                            currentdev_ind = Left(currentdev_ind, Len(currentdev_ind) - 1)

                            lstrtemp = ""
                        Else
                            ''For the first time device change

                            currentdev_device = Mid(lstrline, 2, Len(lstrline) - 2) + ","
                            currentdev_ind = currentdev_device
                            currentdev_ind = Left(currentdev_ind, Len(currentdev_ind) - 1)
                        End If
                    Else
                        ''For Ip addresses,subnet,numbers,etc...
                        line = configstr(lstrline, columnlist(j))
                        lstrtemp = lstrtemp & line + ","
                        j = j + 1
                    End If

                Else
                    ' A name tag adds the device only when no row with this number exists yet, so
                    ' a repeated number is stored once. Left and Right trim the angle brackets,
                    ' turning "<R1>" into "R1".
                    temp_dev = "select * from " + bgpdevtbl + " where dev_no = " + currentdev_ind + " "
                    Dim cmd5 As New OleDbCommand(temp_dev, con)
                    Dim dtreader As OleDbDataReader = cmd5.ExecuteReader
                    lstrline = Left(lstrline, Len(lstrline) - 1)

                    lstrline = Right(lstrline, Len(lstrline) - 1)
                    currentdev_device = currentdev_device + "'" + lstrline + "'"
                    If dtreader.HasRows = False Then
                        Dim lcmd11 As OleDbCommand = New OleDbCommand("INSERT INTO " + bgpdevtbl + " (dev_no,dev_name) VALUES (" + currentdev_ind + ",?)", con)
                        lcmd11.Parameters.AddWithValue("@dev_name", lstrline)
                        lcmd11.ExecuteNonQuery()
                        currentdev_device = ""
                    End If
                    dtreader.Close()


                End If
            End While
            sr.Close()
            End Using
            End Using
        End If

        ' Runs after the BGP rows are stored, because it reads them back to derive next-hop
        ' values.
        procto_addnexthopdet()
    End Sub

    ''' <summary>
    ''' Handles each BGP interface whose next-hop device and next-hop interface are both set to
    ''' something other than "UA". It looks up that device's interface address and mask and writes
    ''' them into next_hopip and next_hopmask of the original row, with blanks stored as "UA". A
    ''' next hop that matches no row is left unchanged.
    ''' </summary>
    Private Sub procto_addnexthopdet()

        Dim cmd6 As New OleDbCommand("SELECT * FROM " + bgpdevtbl + " INNER JOIN " + bgpiptbl + " ON [" + bgpdevtbl + "].[dev_no]=[" + bgpiptbl + "].[ref] ", con)

        Dim dtreader As OleDbDataReader = cmd6.ExecuteReader
        Dim lintref As Integer
        Dim lstrintname, lstrdevice, lstrnhintname As String
        While dtreader.Read()
            ' Ordinals refer to the joined SELECT *, with device-table columns first: 0 is the
            ' device number, 4 the interface name, and 7 and 8 the next-hop device and interface.
            ' A schema change that reorders columns shifts them.
            If dtreader(7) <> "UA" And dtreader(8) <> "UA" Then

                Dim lnh_r As OleDbDataReader

                lintref = dtreader(0)
                lstrintname = dtreader(4)
                lstrdevice = dtreader(7)
                lstrnhintname = dtreader(8)

                Dim lstrnhpip, lstrnhpmask As String

                Dim ld_cmd As OleDbCommand = New OleDbCommand("SELECT [" + bgpiptbl + "].[ip_add],[" + bgpiptbl + "].[mask_add] FROM " + bgpdevtbl + " INNER JOIN " + bgpiptbl + " ON [" + bgpdevtbl + "].[dev_no]=[" + bgpiptbl + "].[ref] where [" + bgpdevtbl + "].[dev_name] = ? and [" + bgpiptbl + "].[int_name] = ? ", con)
                ld_cmd.Parameters.AddWithValue("@dev_name", lstrdevice)
                ld_cmd.Parameters.AddWithValue("@int_name", lstrnhintname)
                lnh_r = ld_cmd.ExecuteReader()

                If lnh_r.HasRows Then
                    lnh_r.Read()
                    lstrnhpip = lnh_r(0)
                    lstrnhpmask = lnh_r(1)
                    If lstrnhpip = "" Then
                        lstrnhpip = "UA"
                    End If
                    If lstrnhpmask = "" Then
                        lstrnhpmask = "UA"
                    End If
                    ' The target row is chosen by the outer row's interface name plus its ref, so
                    ' each UPDATE touches only that device's interface.
                    ld_cmd = New OleDbCommand("UPDATE " + bgpiptbl + " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & lintref, con)
                    ld_cmd.Parameters.AddWithValue("@next_hopip", lstrnhpip)
                    ld_cmd.Parameters.AddWithValue("@next_hopmask", lstrnhpmask)
                    ld_cmd.Parameters.AddWithValue("@int_name", lstrintname)
                    ld_cmd.ExecuteNonQuery()

                End If
                lnh_r.Close()
            End If

        End While

        dtreader.Close()


    End Sub

End Module
