Imports System.Data.OleDb
Imports System.IO


Partial Module modciscocp



    ''' <summary>
    ''' Loads a lab file into the simulator database only when blnisfrunning is False; otherwise it
    ''' just shows a message. The steps depend on their order. Table names are set first because
    ''' delete_tableentries drops the table named by rvblestble, and insertdatato_routervartable
    ''' then recreates it. The file readers then fill the cleared tables before the passes that take
    ''' no path run over them. A blank or missing path shows the failure box and returns before the
    ''' success message.
    ''' </summary>
    Public Sub procto_loadlab(ByVal lab_path As String)
        Dim extname As String
        If blnisfrunning = False Then
            extname = ""

            gblnopenexp = False
            expfilepath = ""
            ' expfilepath keeps the path as passed, relative to gstrpath; only the local lab_path
            ' gets the prefix below.
            expfilepath = lab_path
            If lab_path <> "" Then
                ' The extension is taken from the relative path, e.g. "labs\r1.txt" gives "txt".
                extname = functoret_labpathext(lab_path)
                ' gstrpath and the relative path are joined with no separator added, so one of
                ' them must supply the backslash.
                lab_path = gstrpath & lab_path
                If File.Exists(lab_path) Then

                    ' current_configfile records the full path of the lab now being loaded.
                    current_configfile = lab_path

                    assigndeftableto_variables()
                    ' Must run before insertdatato_routervartable, because it drops the router
                    ' variables table and the later CREATE TABLE needs that table to be absent.
                    delete_tableentries()

                    ' ReDim without Preserve discards the earlier contents, leaving each array
                    ' with a single element at index 0.
                    ReDim ipaddarr(0)
                    ReDim redist_prot(0)
                    insertdatato_routervartable()
                    delcolumn()
                    openfile(lab_path)

                    fetch_netdesfromfile(lab_path)
                    subint_fromfile(lab_path)
                    spanningtreeswmacaddr_fromfile(lab_path)
                    devcoordinates_fromfile(lab_path)
                    devconntype_fromfile(lab_path)

                    ' Besides reading the BGP section, this also fills the next-hop columns
                    ' through procto_addnexthopdet once its rows are stored.
                    bgptableinfo_fromfile(lab_path)

                    fetch_netdgmpathfromlabpath(lab_path)
                    ' From here on the steps take no path argument and run after all the file
                    ' readers above have finished.
                    fetchthedevusedandind()
                    updateintstatefor_pc()
                    populate_arptable()
                    rempcswitchfrom_inttbl()
                    fetchdatafrom_ethiplisttable()
                    add_sw_riplist()

                    ' These globals are reset only on the success path; the failure branches exit
                    ' without touching them.
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                Else
                    MsgBox("Not able to find the Lab Path", vbCritical, "Load Lab Failure")
                    Exit Sub
                End If
            Else
                MsgBox("Not able to find the Lab Path", vbCritical, "Load Lab Failure")
                Exit Sub
            End If
            ' Reached only when the file existed and every step above returned without an
            ' exception.
            MsgBox("Lab has been Successfully loaded into the Simulator", vbOKOnly, "Load Lab Success")

        Else
            ' While blnisfrunning is True, no table is touched and nothing is loaded.
            MsgBox("Please close the opened form before loading the lab", vbOKOnly, "CYDEVEX")
        End If


    End Sub

    ''' <summary>
    ''' Empties every lab table on the shared connection con, then drops the router variables table.
    ''' No transaction is used, and each ExecuteNonQuery stands alone. An exception midway therefore
    ''' leaves the earlier tables empty and the later ones untouched.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim command As OleDbCommand

        command = New OleDbCommand("DELETE * from device", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from vlan_info", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from mac_addr", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from port_security", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from int_device", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from int_det", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from eth_iplist", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("DELETE * from sw_riplist", con)
        command.ExecuteNonQuery()


        command = New OleDbCommand("delete * from IPV_Info", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from dhcp_info_tbl", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from IPV6_rip_info", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        command.ExecuteNonQuery()


        command = New OleDbCommand("delete * from stp_info", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from stp_portinfo", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from switch_macaddr", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from redist_tbl", con)
        command.ExecuteNonQuery()

        command = New OleDbCommand("delete * from MPLS_prot_det", con)
        command.ExecuteNonQuery()

        ' rvblestble must already be set by assigndeftableto_variables, and the table must exist,
        ' since DROP TABLE on a missing table raises an error; insertdatato_routervartable builds
        ' it again.
        command = New OleDbCommand("DROP TABLE " & rvblestble, con)
        command.ExecuteNonQuery()

        command.Dispose()


    End Sub

    ''' <summary>
    ''' Returns at most three characters after the last dot: "lab.cfg" gives "cfg", "lab.html" gives
    ''' "htm", "lab.c" gives "c", and a path with no dot gives "". InStrRev searches the whole path,
    ''' so a dot in a folder name counts when the file name has none: "v1.2\lab" gives "2\l".
    ''' </summary>
    Private Function functoret_labpathext(ByVal lbpath As String) As String
        Dim dotpos As Integer
        Dim extname As String
        extname = ""

        dotpos = InStrRev(lbpath, ".")
        If dotpos > 0 Then
            extname = Mid(lbpath, dotpos + 1, 3)
        End If
        Return extname
    End Function
    ''' <summary>
    ''' Looks up the path of the lab named by lab_name in gstrpath\load_labs1.txt, which holds
    ''' key=value lines. A labname line equal to lab_name sets blnr, and the first labpath line
    ''' after it is returned. A missing file or no match gives "".
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim str As String
        Dim ar() As String

        Dim blnr As Boolean
        Dim path As String
        Dim strlbname As String
        Dim strlbpath As String
        Dim i As Integer
        Dim strmy_sdname As String
        Dim strled_cfgnamefrmfile As String

        strlbname = ""
        blnr = False
        path = gstrpath & "\" & "load_labs1.txt"
        i = 0
        strlbpath = ""
        strmy_sdname = ""
        strled_cfgnamefrmfile = ""

        If File.Exists(path) Then
            Dim f As New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(f)


            Do While sr.Peek <> -1

                str = sr.ReadLine
                str = Trim(str)

                ' A blank line stops the scan at once with a message and returns "", even if a
                ' matching labname was already seen.
                If str = "" Then
                    MsgBox("This version doesn't support this lab", vbOKOnly, "CYDEVEX")
                    sr.Close()
                    Return str
                End If
                ' Only the piece between the first and second "=" is used as the value. For
                ' example "labpath = a=b" splits into "labpath ", " a" and "b", so the value is
                ' "a".
                ar = Split(str, "=")

                ar(0) = Trim(ar(0))

                If (ar(0) = "labname") Then
                    strlbname = Trim(ar(1))
                    ' blnr is never cleared, so once a match is seen, the first labpath line after
                    ' it is taken even if other labname lines come in between.
                    If strlbname = lab_name Then
                        blnr = True
                    End If
                ElseIf (ar(0) = "labpath") Then
                    ' labpath lines that come before the matching labname are skipped.
                    If blnr Then
                        strlbpath = Trim(ar(1))
                        Exit Do
                    End If
                End If

            Loop
            sr.Close()

        End If
        Return strlbpath
    End Function
    ''' <summary>
    ''' Sets the table-name variables that other methods splice into SQL text; the load calls it
    ''' before any query that uses them.
    ''' </summary>
    Private Sub assigndeftableto_variables()
        rvblestble = "routervariables" 'variable holding table
        rdevtble = "rout_dev" ' router device table
        riptbl = "route_ip"     ' router ip table
        osdevtble = "ospf_dev"  'ospf device table
        osiptbl = "ospf_ip" ' ospf ip table
        eidevtble = "eigrp_dev"  'eigrp device table
        eiiptbl = "eigrp_ip"     ' eigrp ip table


        tbl_nat_dev = "nat_dev" ' nat device table
        tbl_nat_inout = "nat_inout" ' nat inout table

        frdevtble = "frame_device"
        friptble = "frame_ip"
        frmaptble = "frame_map"

        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"

    End Sub

    ''' <summary>
    ''' Recreates the router variables table with one text column, then copies each Config_Variable
    ''' row from config_template into it with one parameterised INSERT per row. The CREATE fails if
    ''' the table still exists, so delete_tableentries must have dropped it first.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim varname As String
        Dim command As OleDbCommand
        command = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        command.ExecuteNonQuery()
        command = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)

        Dim reader4 As OleDbDataReader = command.ExecuteReader()

        While (reader4.Read())
            varname = CStr(reader4.Item(0))
            command = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            ' If() maps a Nothing value to "", so the parameter always gets a value.
            command.Parameters.AddWithValue("@Config_Variable", If(varname, ""))
            command.ExecuteNonQuery()
        End While
        reader4.Close()

    End Sub

    ''' <summary>
    ''' Reads the BGP section of the lab file into bgpdevtbl and bgpiptbl, then derives the next-hop
    ''' columns. The file is skipped up to the "&lt;bgp information&gt;" line and read up to
    ''' "&lt;switchmacaddress&gt;". In between, a tag without a device prefix such as "&lt;3&gt;"
    ''' starts record 3, and a device tag such as "&lt;R3&gt;" names that number in bgpdevtbl. Every
    ''' other line is a value for the next column of bgpiptbl. A record is inserted when the next
    ''' number tag or the end marker arrives.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim str As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim ADDstr As String
        Dim insertstr As String
        Dim i As Integer
        Dim insertname As String
        Dim ar1() As String
        Dim fname1 As Integer

        insertname = ""
        Dim adds As String
        Dim i1 As Integer
        Dim value As String
        insertstr = ""

        If File.Exists(fname) Then
            Using f As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(f)
            ' If the marker is absent, this loop reaches the end of the file, the second loop
            ' never runs, and only the next-hop pass below does any work.
            Do While sr.Peek <> -1
                str = sr.ReadLine
                str = Trim(str)
                If (str = "<bgp information>") Then
                    Exit Do
                End If
            Loop
            adds = ""
            ADDstr = ""

            ' Column names and types come from the reader's schema, so they are available even
            ' when the table has no rows.
            command = New OleDbCommand("select * from " & bgpiptbl, con)
            reader = command.ExecuteReader
            reader.Read()
            Dim flen As Integer
            flen = reader.FieldCount - 1
            ReDim ar1(flen)
            For i = 0 To flen
                ' ADDstr becomes the column list "c1,c2,...,cn," and ar1 holds each column's .NET
                ' type name in the same order, which the value lines must follow.
                ADDstr = ADDstr & reader.GetName(i) & ","
                ar1(i) = reader.GetFieldType(i).ToString
            Next
            reader.Close()

            ADDstr = Left(ADDstr, Len(ADDstr) - 1)
            i1 = 0

            Do While sr.Peek <> -1


                str = sr.ReadLine
                str = Trim(str)
                ' The pending record, if any, is inserted before leaving at the end marker, with
                ' its trailing comma cut off first.
                If (str = "<switchmacaddress>" And Trim(insertstr) <> "") Then
                    insertstr = Left(insertstr, Len(insertstr) - 1)
                    command = New OleDbCommand("insert into " & bgpiptbl & "(" & ADDstr & ") values(" & insertstr & ")", con)
                    command.ExecuteNonQuery()
                    insertstr = ""
                    i1 = 0
                    Exit Do
                End If
                If (str = "<switchmacaddress>") Then
                    Exit Do
                End If
                ' Or combines the InStr positions bitwise, and the result is non-zero whenever any
                ' of these device prefixes occurs, which is all the test needs.
                fname1 = InStr(str, "<R") Or InStr(str, "<PC") Or InStr(str, "<SW") Or InStr(str, "<WS") Or InStr(str, "<2950")

                If fname1 = 0 Then
                    fname1 = InStr(str, "<")
                    If fname1 > 0 Then

                        If Trim(insertstr) <> "" Then
                            insertstr = Left(insertstr, Len(insertstr) - 1)
                            command = New OleDbCommand("insert into " & bgpiptbl & "(" & ADDstr & ") values(" & insertstr & ")", con)
                            command.ExecuteNonQuery()
                            i1 = 0
                            ' For "<3>", Mid takes the characters between the brackets, so
                            ' insertname is "3," and adds becomes "3", which is later spliced into
                            ' SQL as an unquoted number.
                            insertname = Mid(str, 2, Len(str) - 2) & ","
                            adds = insertname

                            adds = Left(adds, Len(adds) - 1)
                            insertstr = ""
                        Else
                            insertname = Mid(str, 2, Len(str) - 2) & ","
                            adds = insertname
                            adds = Left(adds, Len(adds) - 1)
                        End If

                    Else

                        ' configstr gets the raw line and the type name of column i1, and its
                        ' result is appended as one SQL value. i1 restarts at 0 for each record,
                        ' so a record can carry at most as many value lines as bgpiptbl has
                        ' columns.
                        value = configstr(str, ar1(i1))
                        insertstr = insertstr & value & ","
                        i1 = i1 + 1

                    End If
                Else


                    ' check if we are fetching device name..using 'R' here
                    command = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & adds & " ", con)
                    reader = command.ExecuteReader
                    ' The first and last characters are removed, so "<R3>" becomes "R3".
                    str = Left(str, Len(str) - 1)
                    str = Right(str, Len(str) - 1)
                    insertname = insertname & "'" & str & "'"
                    ' The device row is added only when no row with number adds exists yet, so a
                    ' repeated number keeps its first name.
                    If (reader.HasRows = False) Then
                        command = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & adds & ", ?)", con)
                        command.Parameters.AddWithValue("@dev_name", If(str, ""))
                        command.ExecuteNonQuery()
                        insertname = ""
                    End If
                    reader.Close()
                End If
            Loop
            sr.Close()
            End Using
            End Using
        End If

        ' Runs after the file is closed, and also when the file does not exist, over whatever rows
        ' the BGP tables hold.
        procto_addnexthopdet()

    End Sub

    ''' <summary>
    ''' Fills next_hopip and next_hopmask of bgpiptbl. For each joined device/interface row whose
    ''' positions 7 and 8 are both other than "UA", it treats those values as a device name and an
    ''' interface name. It looks up that interface's ip_add and mask_add and writes them onto the
    ''' row's own interface, matched by the int_name and device number at positions 4 and 0. Columns
    ''' are read by position in the SELECT * join, so the column order of both tables matters.
    ''' </summary>
    Private Sub procto_addnexthopdet()

        Dim command As OleDbCommand
        Dim reader, reader11 As OleDbDataReader
        Dim strintname As String
        Dim strdevname As String
        Dim strnexthopint As String
        Dim strnexthopip, strnexthopmask As String
        Dim intdevno As Integer


        command = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)

        reader = command.ExecuteReader

        Do While reader.Read
            If reader(7) <> "UA" And reader(8) <> "UA" Then
                intdevno = reader(0)
                strintname = reader(4)
                strdevname = reader(7)
                strnexthopint = reader(8)

                command = New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                command.Parameters.AddWithValue("@dev_name", If(strdevname, ""))
                command.Parameters.AddWithValue("@int_name", If(strnexthopint, ""))
                reader11 = command.ExecuteReader
                ' When the named interface is not found, the row keeps its current next-hop
                ' values.
                If reader11.HasRows Then
                    reader11.Read()
                    strnexthopip = reader11(0)
                    strnexthopmask = reader11(1)
                    ' An empty address or mask is stored as "UA", the same marker the outer filter
                    ' checks.
                    If strnexthopip = "" Then
                        strnexthopip = "UA"
                    End If
                    If strnexthopmask = "" Then
                        strnexthopmask = "UA"
                    End If
                    command = New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & intdevno, con)
                    command.Parameters.AddWithValue("@next_hopip", strnexthopip)
                    command.Parameters.AddWithValue("@next_hopmask", strnexthopmask)
                    command.Parameters.AddWithValue("@int_name", If(strintname, ""))
                    command.ExecuteNonQuery()

                End If
                reader11.Close()

            End If
        Loop
        reader.Close()

    End Sub

    ''' <summary>
    ''' Decides whether traffic from sintip to dip passes, given the VPN settings. The riptbl row
    ''' for sintip supplies the device id at position 11; with no row, destdevid stays 0. Named ACL
    ''' entries take precedence, and extended lists are consulted only when the device has no named
    ''' entries. The result is False only when an ACL entry matches and check_vpn_configured then
    ''' fails; unmatched traffic returns True.
    ''' </summary>
    Private Function checkfor_interesting_traffic(ByVal sintip As String, ByVal dip As String) As Boolean
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim destdevid As Integer
        Dim blnirres As Boolean
        command = New OleDbCommand("SELECT *  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? ", con)
        command.Parameters.AddWithValue("@ip", If(sintip, ""))
        reader = command.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            destdevid = reader(11)
        End If
        reader.Close()


        command = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & destdevid & " and saddr<>'UA'", con)
        reader = command.ExecuteReader
        If reader.HasRows Then
            Do While reader.Read()
                ' The module-level source_ip, not sintip, is passed to the match as the source.
                If ip_wildmask_check1(source_ip, dip, reader(3), reader(7), reader(4), reader(8)) = True Then
                    blnirres = True
                    Exit Do
                End If
            Loop
            reader.Close()
            If blnirres = True Then
                ' "n" tells the VPN check that a named list matched; "e" below marks an extended
                ' one.
                blnirres = check_vpn_configured("n", sintip, dip, destdevid)
                If blnirres = True Then
                    checkfor_interesting_traffic = True
                Else
                    checkfor_interesting_traffic = False
                End If
            Else
                checkfor_interesting_traffic = True
            End If
        Else
            reader.Close()
            If check_interesting_traffic_inextendeacclist(destdevid, dip) = True Then
                blnirres = check_vpn_configured("e", sintip, dip, destdevid)
                If blnirres = True Then
                    checkfor_interesting_traffic = True
                Else
                    checkfor_interesting_traffic = False
                End If
            Else
                checkfor_interesting_traffic = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when srcintdevid has no crypto map row with a map name other than "UA", or when
    ''' the first such row's positions 1 and 9 differ. Only when those two are equal does
    ''' conditionto_checkvpn decide. destdevid is the riptbl device owning dip, or 0 if there is
    ''' none. All early exits jump to lbl0, which closes the reader.
    ''' </summary>
    Private Function check_vpn_configured(ByVal straclname As String, ByVal sintip As String, ByVal dip As String, ByVal srcintdevid As Integer) As Boolean

        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim destdevid As Integer


        Dim blnvpnconfiguredcheck As Boolean

        command = New OleDbCommand("SELECT *  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? ", con)
        command.Parameters.AddWithValue("@ip", If(dip, ""))
        reader = command.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            destdevid = reader(11)
        End If
        reader.Close()

        blnvpnconfiguredcheck = False
        command = New OleDbCommand("select * from tbl_vpncryptomap_info where map_name<>'UA' and dev_ref=" & srcintdevid, con)
        reader = command.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            Dim strsrcname As String
            Dim strsrcpeer As String

            strsrcname = reader(1)
            strsrcpeer = reader(9)

            If strsrcname = strsrcpeer Then

                Dim strsrcaclname As String
                strsrcaclname = reader(5)
                blnvpnconfiguredcheck = True
            Else
                blnvpnconfiguredcheck = True
                GoTo lbl0
            End If
        Else
            blnvpnconfiguredcheck = True
            GoTo lbl0
        End If

        reader.Close()

        ' straclname is passed on so that the ACL named in the crypto map is looked up in the same
        ' kind of list that matched.
        If conditionto_checkvpn(straclname, sintip, dip, srcintdevid, destdevid) = True Then
            'check if vpn is configured


            blnvpnconfiguredcheck = True
        Else
            blnvpnconfiguredcheck = False
            GoTo lbl0
        End If

lbl0:
        reader.Close()
        Return blnvpnconfiguredcheck

    End Function

    ''' <summary>
    ''' Checks the source side against the first crypto map row of srcdevid, with no map-name
    ''' filter. The ACL at position 4 must exist in the list kind straclname. The transform set at
    ''' position 3 and the peer address at position 2 must be set and configured on the device. The
    ''' peer address must also be an interface ip of desdevid, and check_dest_vpncond must pass with
    ''' the same map name. All five checks must be True, and no row gives False.
    ''' </summary>
    Private Function conditionto_checkvpn(ByVal straclname As String, ByVal strsrcip As String, ByVal strdestip As String, ByVal srcdevid As Integer, ByVal desdevid As Integer) As Boolean
        Dim strsrcpeeraddress As String
        Dim strsrcmapname As String
        Dim strsrcaclname As String
        Dim strsrcaclname1 As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader

        Dim strsrctrnssetname As String

        Dim blnaclnamesort, blnpeeraddsort, blnvpntrnssetname, blnvpndestcondition, blnvpnpeeraddsort As Boolean
        command = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & srcdevid, con)
        reader = command.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            strsrcaclname = reader(4)

            strsrcmapname = reader(1)
            strsrcpeeraddress = reader(2)
            strsrctrnssetname = reader(3)
            strsrcaclname1 = reader(5)

            blnaclnamesort = check_aclname_match(straclname, strsrcaclname, srcdevid)
            ' An empty or "UA" transform set or peer address counts as a failed check, not a
            ' skipped one.
            If strsrctrnssetname <> "" And strsrctrnssetname <> "UA" Then
                blnvpntrnssetname = check_transformsetmatch(strsrctrnssetname, srcdevid)
            Else
                blnvpntrnssetname = False
            End If

            If strsrcpeeraddress <> "" And strsrcpeeraddress <> "UA" Then
                blnpeeraddsort = check_peeradd_match(strsrcpeeraddress, srcdevid)
            Else
                blnpeeraddsort = False
            End If


            ' This runs even when the peer address is empty or "UA"; it then matches only an
            ' interface whose ip equals that value.
            blnvpnpeeraddsort = check_peeraddress_withdest(strsrcpeeraddress, desdevid, srcdevid)

            blnvpndestcondition = check_dest_vpncond(srcdevid, desdevid, strdestip, strsrcip, strsrcmapname)


            If blnaclnamesort = True And blnpeeraddsort = True And blnvpntrnssetname = True And blnvpndestcondition = True And blnvpnpeeraddsort = True Then
                conditionto_checkvpn = True
            Else
                conditionto_checkvpn = False
            End If

        Else
            conditionto_checkvpn = False

        End If

        reader.Close()
    End Function
    ''' <summary>
    ''' Returns True at the first Ext_Aclist row of the device, with saddr other than "UA", for
    ''' which ip_wildmask_check1 accepts the module-level source_ip and dip. No rows, or no accepted
    ''' row, gives False. The fields are read at positions 4, 8, 5 and 9, each one further on than
    ''' those read from Namd_Aclist_Det.
    ''' </summary>
    Private Function check_interesting_traffic_inextendeacclist(ByVal intdevid As Integer, ByVal dip As String) As Boolean
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim blnivres As Boolean

        command = New OleDbCommand("select * from Ext_Aclist where ref_device=" & intdevid & " and saddr<>'UA'", con)
        reader = command.ExecuteReader
        If reader.HasRows Then
            Do While reader.Read()
                If ip_wildmask_check1(source_ip, dip, reader(4), reader(8), reader(5), reader(9)) = True Then
                    blnivres = True
                    Exit Do
                End If
            Loop
        End If
        reader.Close()
        Return blnivres
    End Function

    ''' <summary>
    ''' Selector "n" looks the name up in Namd_Aclist, "e" looks the number up in Ext_Aclist, and
    ''' any other selector gives False. For "e" the name must be numeric text or CInt raises an
    ''' exception; e.g. "101" looks up acl_num 101.
    ''' </summary>
    Private Function check_aclname_match(ByVal straclname As String, ByVal strsrcaclname As String, ByVal devid As Integer) As Boolean

        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim blnaclnameres As Boolean
        blnaclnameres = False
        If straclname = "n" Then
            command = New OleDbCommand("select * from Namd_Aclist where acl_name=? and ref_dev=" & devid, con)
            command.Parameters.AddWithValue("@acl_name", If(strsrcaclname, ""))
            reader = command.ExecuteReader
            If reader.HasRows Then
                blnaclnameres = True
            End If
            reader.Close()

        ElseIf straclname = "e" Then
            Dim aclnumber As Integer

            aclnumber = CInt(strsrcaclname)
            command = New OleDbCommand("select * from Ext_Aclist where acl_num =" & aclnumber & " and ref_device =" & devid, con)
            reader = command.ExecuteReader
            If reader.HasRows Then
                blnaclnameres = True
            End If
            reader.Close()
        End If
        Return blnaclnameres
    End Function

    ''' <summary>
    ''' True when the device has a transform set row of that name; the reader is closed on both
    ''' paths.
    ''' </summary>
    Private Function check_transformsetmatch(ByVal strsrctrnssetname As String, ByVal srcdevid As Integer) As Boolean
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader

        command = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & srcdevid & " and transformset_name=?", con)
        command.Parameters.AddWithValue("@transformset_name", If(strsrctrnssetname, ""))
        reader = command.ExecuteReader
        If reader.HasRows Then
            reader.Close()
            Return True
        Else
            reader.Close()
            Return False
        End If
    End Function


    ''' <summary>
    ''' True when tbl_vpninfo holds a row for the device with exactly this crypto peer address.
    ''' </summary>
    Private Function check_peeradd_match(ByVal strsrcpeeradd As String, ByVal srcdevid As Integer) As Boolean
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        command = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & srcdevid & " and crypto_peeraddress =?", con)
        command.Parameters.AddWithValue("@crypto_peeraddress", If(strsrcpeeradd, ""))
        reader = command.ExecuteReader
        If reader.HasRows Then
            reader.Close()
            Return True
        Else
            reader.Close()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True when strpeeradd equals the ip of an interface of devid whose next_hopip differs
    ''' from the module-level source_ip. That interface's name must also match, ignoring case, the
    ''' int_name of the first crypto map row of devid. The crypto map lookup does not depend on the
    ''' loop row, so it yields the same name on each pass. With no crypto map, str stays "" and only
    ''' an interface with an empty name could match.
    ''' </summary>
    Private Function check_peeraddress_withsrc(ByVal strpeeradd As String, devid As Integer, ByVal devid1 As Integer) As Boolean
        'checking the peer address fetched from main vpn introduced router with that of interface ip address of matchfound router(which is the source intended router)
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim strpeeraddr, strintname As String
        Dim command2 As OleDbCommand
        Dim reader3 As OleDbDataReader
        Dim str As String
        str = ""
        command = New OleDbCommand("select ip,int_name from " & riptbl & " where next_hopip<>? and ref=" & devid, con)
        command.Parameters.AddWithValue("@next_hopip", If(source_ip, ""))
        reader = command.ExecuteReader
        check_peeraddress_withsrc = False
        Do While reader.Read
            strpeeraddr = reader(0)
            strintname = reader(1)

            command2 = New OleDbCommand("select int_name from tbl_vpncryptomap_info where dev_ref=" & devid, con)
            reader3 = command2.ExecuteReader
            If reader3.HasRows Then
                reader3.Read()
                str = reader3(0)
            End If
            reader3.Close()
            ' UCase makes names such as "fa0/0" and "Fa0/0" compare equal.
            If strpeeradd = strpeeraddr And UCase(strintname) = UCase(str) Then
                check_peeraddress_withsrc = True
                Exit Do
            End If

        Loop

        reader.Close()

    End Function

    ''' <summary>
    ''' Same test as check_peeraddress_withsrc, except that interfaces whose next_hopip equals
    ''' des_ip1 are excluded instead of those matching source_ip.
    ''' </summary>
    Private Function check_peeraddress_withdest(ByVal strpeeradd As String, devid As Integer, ByVal devid1 As Integer) As Boolean
        'checking the peer address fetched from main vpn introduced router with that of interface ip address of matchfound router

        Dim command As OleDbCommand
        Dim reader As OleDbDataReader


        Dim strpeeraddr, strintname As String
        Dim command2 As OleDbCommand
        Dim reader3 As OleDbDataReader
        Dim str As String
        str = ""

        command = New OleDbCommand("select ip,int_name from " & riptbl & " where next_hopip<>? and ref=" & devid, con)
        command.Parameters.AddWithValue("@next_hopip", If(des_ip1, ""))
        reader = command.ExecuteReader
        check_peeraddress_withdest = False
        Do While reader.Read
            strpeeraddr = reader(0)
            strintname = reader(1)

            command2 = New OleDbCommand("select int_name from tbl_vpncryptomap_info where dev_ref=" & devid, con)
            reader3 = command2.ExecuteReader
            If reader3.HasRows Then
                reader3.Read()
                str = reader3(0)
            End If
            reader3.Close()

            If strpeeradd = strpeeraddr And UCase(strintname) = UCase(str) Then

                check_peeraddress_withdest = True
                Exit Do
            End If

        Loop

        reader.Close()

    End Function

    ''' <summary>
    ''' Checks the destination side of the VPN. Traffic must first match a destination ACL in
    ''' reverse: named entries of desdevid are tried with des_ip1 as source and strsrcip as
    ''' destination. Only when there are no named entries is the extended list tried, with strdestip
    ''' first converted by fetchipaddress_from_etheriplist_table. The first destination crypto map
    ''' row with a map name other than "UA" must then have equal positions 1 and 9. Its ACL, peer
    ''' address, ISAKMP policy, transform sets and map name must all agree with the source, and any
    ''' failure returns False through lbl3.
    ''' </summary>
    Private Function check_dest_vpncond(ByVal srcdevid As Integer, ByVal desdevid As Integer, ByVal strdestip As String, ByVal strsrcip As String, ByVal strsrcmapname As String) As Boolean


        Dim strdestaclnamedet As String

        Dim command As OleDbCommand
        Dim reader As OleDbDataReader


        'To Check destination vpn condtions
        'dest acl name first----
        strdestaclnamedet = ""

        Dim blnaclnamesort, blnpeeraddsort, blnvpntrnssetname As Boolean
        Dim strdeviceip As String
        Dim blnvpnpeersort As Boolean
        strdeviceip = fetchipaddress_from_etheriplist_table(strdestip)

        check_dest_vpncond = False

        command = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & desdevid & " and saddr<>'UA'", con)
        reader = command.ExecuteReader
        ' If named entries exist but none match, check_dest_vpncond stays False, the block under
        ' the next If is skipped, and the function returns False.
        If reader.HasRows = True Then

            Do While reader.Read


                If ip_wildmask_check1(des_ip1, strsrcip, reader(3), reader(7), reader(4), reader(8)) = True Then
                    check_dest_vpncond = True
                    strdestaclnamedet = "n"
                    Exit Do

                End If
            Loop

            reader.Close()

        Else

            If check_interesting_traffic_inextendeacclist1(desdevid, strsrcip, strdeviceip) = True Then
                ' strdestaclnamedet records which list kind matched, so check_aclname_match
                ' searches the same kind.
                strdestaclnamedet = "e"
                check_dest_vpncond = True

            Else

                check_dest_vpncond = False

                GoTo lbl3
            End If

        End If


        If check_dest_vpncond = True Then

            command = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & desdevid & " and map_name<>'UA' ", con)
            reader = command.ExecuteReader
            Dim strdestmapname, strdestpeeraddress, strdesttrnsset, strdestaclname, strdestaclname1 As String
            If reader.HasRows = True Then
                reader.Read()
                strdestaclname = reader(4)

                strdestmapname = reader(1)
                strdestpeeraddress = reader(2)
                strdesttrnsset = reader(3)
                strdestaclname1 = reader(5)
                Dim strdestmapnamemain As String
                strdestmapnamemain = reader(9)
                reader.Close()


                ' Positions 1 and 9 of the row must be equal, mirroring the test
                ' check_vpn_configured makes on the source row.
                If strdestmapname <> strdestmapnamemain Then
                    check_dest_vpncond = False
                    GoTo lbl3
                End If

                blnaclnamesort = check_aclname_match(strdestaclnamedet, strdestaclname, desdevid)
                If strdestpeeraddress <> "" And strdestpeeraddress <> "UA" Then
                    blnpeeraddsort = check_peeradd_match(strdestpeeraddress, desdevid)
                Else
                    blnpeeraddsort = False
                End If


                ' The destination's peer address must be an interface ip of the source device,
                ' mirroring the source-side check against the destination.
                blnvpnpeersort = check_peeraddress_withsrc(strdestpeeraddress, srcdevid, desdevid)

            Else
                reader.Close()
                check_dest_vpncond = False
                GoTo lbl3
            End If

            'isakmp check is a global check for all VPN connectivity here means check if policy is configued
            Dim blnendeicord As Boolean
            blnendeicord = check_isakmppolicy(srcdevid, desdevid)

            If strdesttrnsset <> "" And strdesttrnsset <> "UA" Then
                blnvpntrnssetname = check_transformset(srcdevid, desdevid)
            Else
                blnvpntrnssetname = False
            End If

            ' strdestmapname must equal the map name passed in from conditionto_checkvpn, so both
            ' ends must use the same map name.
            If blnaclnamesort = True And blnpeeraddsort = True And blnvpntrnssetname = True And blnendeicord = True And blnvpntrnssetname = True And strdestmapname = strsrcmapname And blnvpnpeersort = True Then

                check_dest_vpncond = True

            Else
                check_dest_vpncond = False
                GoTo lbl3
            End If
        End If
lbl3:
    End Function

End Module
