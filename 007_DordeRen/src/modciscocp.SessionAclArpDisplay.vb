' Builds the text that the router's show commands print (sessions, users, IP protocols, access
' lists and ARP) by querying an OleDb database through the module-level connection con and
' table-name variables. Each display routine works on the current device deviceused and leaves its
' finished text in the module-level buffer1, replacing what was there; disp_routerusersdet is the
' one exception, because it sets buffer1 only when a session exists. Per-device settings sit in a
' variables table that has one row per Config_Variable and one column per device name. The session
' display chains its lookups: host names, then session ids, then device numbers, then interface
' addresses. The access-list display adds the text of two helper functions to its standard-list
' lines.
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema

Partial Module modciscocp



#Region "LOCAL SUBROUTINES FOR THE ROUTER MODULE"

#Region "DISPLAY SETSSIONS FUNCTIONS"

    'the sub that displays the details of the various terminal sessions
    Private Sub disp_routersessiondet()
        ' dev1 to dev3 hold the names of up to three telneted hosts, and ses1 to ses3 hold their
        ' session ids. They start as "" so that a missing column leaves a value the checks below
        ' treat like "nill".
        Dim dev1, dev2, dev3, ses1, ses2, ses3 As String
        dev1 = ""
        dev2 = ""
        dev3 = ""
        ses1 = ""
        ses2 = ""
        ses3 = ""

        ' tble1 is reused for every query. The rows are cleared after each fill because the loops
        ' read only the first row, and without the clear that first row would still be the one
        ' from the previous query.
        Dim tble1 As New DataTable
        Dim rdr As OleDb.OleDbDataReader
        Dim refe As Integer = 0
        Dim ipAd As String = ""


        Dim buff As String

        buff = "Conn   Host      Address        Byte  Idle  Conn Name "

        ' The value for this router is in the column whose name matches deviceused, compared
        ' case-insensitively. If no column matches, dev1 stays "".
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telneted_host1' ", con)
        da.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, deviceused, vbTextCompare) = 0 Then
                    dev1 = DR(DC)
                    Exit For
                End If
            Next
            ' Only the first row of the result is examined; any further rows are ignored.
            Exit For
        Next
        tble1.Rows.Clear()
        Dim da1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telneted_host2' ", con)
        da1.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, deviceused, vbTextCompare) = 0 Then
                    dev2 = DR(DC)
                    Exit For
                End If
            Next
            Exit For
        Next
        tble1.Rows.Clear()
        Dim da2 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telneted_host3' ", con)
        da2.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, deviceused, vbTextCompare) = 0 Then
                    dev3 = DR(DC)
                    Exit For
                End If
            Next
            Exit For
        Next
        tble1.Rows.Clear()

        ' Session ids are stored under the column named after the telneted host, so dev1 picks the
        ' column here, not deviceused. For example, if dev1 is "R2", ses1 gets the
        ' telnetsession_id value in column R2.
        Dim da3 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da3.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, dev1, vbTextCompare) = 0 Then
                    ses1 = DR(DC)
                    Exit For
                End If
            Next
            Exit For
        Next
        tble1.Rows.Clear()

        ' Same lookup as above, with dev2 choosing the column.
        Dim da4 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da4.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, dev2, vbTextCompare) = 0 Then
                    ses2 = DR(DC)
                    Exit For
                End If
            Next
            Exit For
        Next
        tble1.Rows.Clear()

        ' Same lookup again, with dev3 choosing the column.
        Dim da5 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da5.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, dev3, vbTextCompare) = 0 Then
                    ses3 = DR(DC)
                    Exit For
                End If
            Next
            Exit For
        Next
        tble1.Rows.Clear()

        Dim cmddd3 As OleDbCommand
        ' A line for host 1 is always written. When either the host or its session id is missing,
        ' the host and address both print as "nill" and the session column keeps whatever ses1
        ' held.
        If StrComp(dev1, "nill") <> 0 And StrComp(dev1, "") <> 0 And ((StrComp(ses1, "") <> 0) And StrComp(ses1, "nill") <> 0) Then
            cmddd3 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmddd3.Parameters.AddWithValue("@dev_name", dev1)
            rdr = cmddd3.ExecuteReader()
            rdr.Read()
            ' Column 0 of the matching device row is the device reference number, which the
            ' interface query uses to keep only that device's interfaces.
            refe = rdr(0)
            rdr.Close()
            Dim cmddd9 As OleDbCommand
            ' This finds the telneted host's interface whose next hop is this device; column 3 is
            ' the address printed. If no row matches, ipAd stays empty.
            cmddd9 = New OleDbCommand("SELECT * from " & riptbl & " where next_hop_devname = ? and ref = " & refe & "   ", con)
            ' If() replaces a Nothing device name with "", so the parameter always carries a
            ' string.
            cmddd9.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            rdr = cmddd9.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                ipAd = rdr(3)
            End If
            rdr.Close()
        Else
            ipAd = "nill"
            dev1 = "nill"
        End If

        ' Widths 7, 10 and 15 match the heading columns "Conn   ", "Host      " and "Address
        ' ". For example, session "1" gets 6 spaces. A host name longer than its column gets no
        ' padding.
        buff = buff & vbCrLf & ses1 & Space(7 - Len(ses1)) & dev1 & Space(Math.Max(0, 10 - Len(dev1))) & ipAd & Space(15 - Len(ipAd)) & "0     0     " & dev1

        'for host 2

        If StrComp(dev2, "") <> 0 And StrComp(dev2, "nill") <> 0 And ((StrComp(ses2, "") <> 0) And StrComp(ses2, "nill") <> 0) Then
            ' Hosts 2 and 3 get a line only when both the name and the session id are set and not
            ' "nill"; otherwise their line is left out entirely.
            cmddd3 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmddd3.Parameters.AddWithValue("@dev_name", dev2)
            rdr = cmddd3.ExecuteReader()
            rdr.Read()
            refe = rdr(0)
            rdr.Close()
            ' ipAd is reset so that host 1's address doesn't show up for host 2 when no interface
            ' row matches.
            ipAd = ""

            Dim cmddd9 As OleDbCommand
            cmddd9 = New OleDbCommand("SELECT * from " & riptbl & " where next_hop_devname = ? and ref = " & refe & "   ", con)
            cmddd9.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            rdr = cmddd9.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                ipAd = rdr(3)
            End If
            rdr.Close()

            buff = buff & vbCrLf & ses2 & Space(7 - Len(ses2)) & dev2 & Space(Math.Max(0, 10 - Len(dev2))) & ipAd & Space(15 - Len(ipAd)) & "0     0     " & dev2
        End If

        ' Same rule as host 2: no line unless both the name and the session id are present.
        If StrComp(dev3, "") <> 0 And StrComp(dev3, "nill") <> 0 And ((StrComp(ses3, "") <> 0) And StrComp(ses3, "nill") <> 0) Then
            cmddd3 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmddd3.Parameters.AddWithValue("@dev_name", dev3)
            rdr = cmddd3.ExecuteReader()
            rdr.Read()
            refe = rdr(0)
            rdr.Close()
            ipAd = ""

            Dim cmddd9 As OleDbCommand
            cmddd9 = New OleDbCommand("SELECT * from " & riptbl & " where next_hop_devname = ? and ref = " & refe & "   ", con)
            cmddd9.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            rdr = cmddd9.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                ipAd = rdr(3)
            End If
            rdr.Close()
            buff = buff & vbCrLf & ses3 & Space(7 - Len(ses3)) & dev3 & Space(Math.Max(0, 10 - Len(dev3))) & ipAd & Space(15 - Len(ipAd)) & "0     0     " & dev3
        End If

        ' The heading plus one to three session lines become the displayed result.
        buffer1 = buff & vbCrLf

    End Sub
    'sub to display details of users on the console and telneted devices on router 


    Private Sub disp_routerusersdet()
        Dim tble1 As New DataTable
        Dim dev1 As String = ""
        Dim rdr As OleDb.OleDbDataReader
        Dim refe As Integer = 0
        Dim ipAd As String = ""
        Dim ipAd2 As String

        ' Here the column is deviceused itself, so dev1 receives this device's own telnet session
        ' id, not a host name.
        Dim da1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da1.Fill(tble1)
        For Each DR As DataRow In tble1.Rows
            For Each DC As DataColumn In tble1.Columns
                If StrComp(DC.ColumnName, deviceused, vbTextCompare) = 0 Then
                    Dim str1 As String = DC.ColumnName
                    dev1 = DR(DC)
                    Exit For
                End If
            Next
            Exit For
        Next
        tble1.Rows.Clear()

        Dim cmddd3 As OleDbCommand
        cmddd3 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' prevdevused's device number scopes the interface lookup. If no device row is found, refe
        ' stays 0.
        cmddd3.Parameters.AddWithValue("@dev_name", If(prevdevused, ""))
        rdr = cmddd3.ExecuteReader()
        If rdr.Read() Then
            refe = rdr(0)
        End If
        rdr.Close()

        ' A line is produced only when this device has a session id. Otherwise buffer1 is not
        ' assigned and keeps its earlier content.
        If (StrComp(dev1, "") <> 0 And StrComp(dev1, "nill") <> 0) Then

            Dim cmddd2 As OleDbCommand
            ' Picks prevdevused's interface whose next hop is this device; column 3 of that row is
            ' the address the session comes from.
            cmddd2 = New OleDbCommand("SELECT * from " & riptbl & " where ref = " & refe & " and next_hop_devname = ?", con)
            cmddd2.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            rdr = cmddd2.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                ipAd = rdr(3)
            End If
            rdr.Close()


            ' The shown address is chosen in order: the first inside_global in the NAT table, then
            ' the first beg_in_global in nat_pool, then the interface address. For example, with
            ' both tables empty, ipAd2 = ipAd, which is "" if no interface matched.
            cmddd3 = New OleDbCommand("select inside_global from " & tbl_nat_inout, con)
            rdr = cmddd3.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                ipAd2 = rdr(0)
                ' The reader is closed in both branches before the next command reuses rdr.
                rdr.Close()
            Else
                rdr.Close()
                cmddd3 = New OleDbCommand("select beg_in_global from nat_pool", con)
                rdr = cmddd3.ExecuteReader()
                If rdr.HasRows Then
                    rdr.Read()
                    ipAd2 = rdr(0)
                Else
                    ipAd2 = ipAd
                End If
                rdr.Close()
            End If


            ' A name longer than 10 characters gets no padding.
            buffer1 = "*2 vty 0" & Space(5) & prevdevused & Space(Math.Max(0, 10 - Len(prevdevused))) & "idle       00:00:00    " & ipAd2 & vbCrLf
        End If


    End Sub
#End Region

    'the proscedure that process the show ip protocol command of the router
    Private Sub procto_showrouter_protocols()
        Dim rdr1 As OleDbDataReader
        Dim buffer As String = ""
        Dim addr As String = ""
        Dim displ_instr2, displ_instr3 As String

        buffer = "Global values:" & vbCrLf & "Internet Protocol routing is enabled"

        ' The join pairs each of the device's interfaces with its detail row. Columns are used by
        ' position: 3 is the interface name, 7 is the interface status and 8 is the line-protocol
        ' status.
        Dim cmmd1 As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr1 = cmmd1.ExecuteReader()
        While rdr1.Read
            ' interface_type is a module-level variable that this loop overwrites. The printed
            ' name is whatever modsave.functocheck_waninterfaces returns for it.
            interface_type = rdr1(3)
            addr = interface_type
            'then check the interface type
            addr = modsave.functocheck_waninterfaces(addr)
            displ_instr2 = rdr1(7)
            displ_instr3 = rdr1(8)
            buffer = buffer & vbCrLf & addr & " is " & displ_instr2 & " , line protocol is " & displ_instr3

        End While
        rdr1.Close()
        ' If the device has no interfaces, the result is just the two global lines.
        buffer1 = buffer & vbCrLf
    End Sub

#Region "PROCESSES THAT COME OUT WITH THE  SHO IP ACCESS-LIST DISPLAY ON THE ROUTER"

    'this procedure gets the access-list details
    Private Sub disp_routeracclistdet()
        Dim rder As OleDb.OleDbDataReader
        Dim dev_ids As Integer
        Dim buff As String = ""
        Dim dest_addrake As String
        Dim pacc, pacc_type As String
        Dim pacc_no As Integer
        'variables for extended and named access-lists results
        Dim res1 As String = ""
        Dim res2 As String = ""
        'get the device id of routes

        Dim cmddff As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ' The device number is looked up by name; if there is no row, dev_ids stays 0 and every
        ' later query uses reference 0.
        cmddff.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rder = cmddff.ExecuteReader()
        If rder.HasRows Then
            rder.Read()
            dev_ids = rder(0)
        End If
        rder.Close()

        'fetch the details of the standard access-list

        Dim cmddff2 As New OleDbCommand("SELECT * FROM access_list where ref_devce = " & dev_ids, con)
        ' Standard-list rows are read by position: 0 is the list number, 1 the address, 2 the
        ' wildcard (stored in the module-level wild_mask) and 3 a deny flag.
        rder = cmddff2.ExecuteReader()
        While rder.Read
            pacc_no = rder(0)
            dest_addrake = rder(1)

            wild_mask = rder(2)

            ' A true flag prints as deny and a false one as permit.
            If rder(3) Then
                pacc_type = "deny"
            Else
                pacc_type = "permit"
            End If

            If StrComp(dest_addrake, "0.0.0.0") = 0 And StrComp(wild_mask, "255.255.255.255") = 0 Then
                buff = buff & vbCrLf & "Standard IP access-list " & pacc_no & "(compiled)" & vbCrLf
                buff = buff & vbCrLf & pacc_type & " any"
            Else
                buff = buff & vbCrLf & "Standard IP access-list " & pacc_no & "(compiled)" & vbCrLf
                buff = buff & vbCrLf & pacc_type & " " & dest_addrake & "  wildcard bits " & wild_mask
            End If

        End While
        rder.Close()

        ' Both helpers return "" when they find no rows, so only non-empty sections are appended,
        ' each after a line break.
        res1 = fetchextendedacclistdet(dev_ids)
        res2 = fetchnamedacclistdet(dev_ids)
        If StrComp(res1, "") <> 0 Then
            buff = buff & vbCrLf & res1
        End If
        If StrComp(res2, "") <> 0 Then
            buff = buff & vbCrLf & res2
        End If
        'do the final carriage return if and only if the thing is not empty
        If StrComp(Trim(buff), "") <> 0 Then
            buffer1 = buff & vbCrLf
        Else
            buffer1 = ""
        End If

    End Sub

    'functions used to fetch and return the configuration for extended and named ip access-lists
    Private Function fetchextendedacclistdet(ByVal dev_id As Integer) As String
        Dim buff As String = ""
        Dim acc_no As Integer
        Dim dest_addrake, dest_ip_mask, src_addr, src_mask, prot, dest_port As String
        Dim port, ref As Integer
        Dim pacc_type As String = ""
        Dim abws As Boolean
        Dim rdr As OleDb.OleDbDataReader

        ' fetch details , return it as a result

        Dim co As New OleDb.OleDbCommand("select * from Ext_Aclist where ref_device = " & dev_id, con)
        rdr = co.ExecuteReader

        While rdr.Read
            ' Fields are read by position 0 to 11. The printed order after permit or deny is
            ' column 3, then the 4/5 or 8/9 patterns, with the 6/7 pair and the 10/11 pair
            ' inserted through fmtaclport, so a change in column order shifts every printed field.
            acc_no = rdr(0)
            Dim iss As Boolean = rdr(1)
            abws = rdr(2)
            dest_addrake = rdr(3)
            dest_ip_mask = rdr(4)
            src_addr = rdr(5)
            Dim src_wmask As String = rdr(6)
            ref = rdr(7)
            src_mask = rdr(8)
            prot = rdr(9)
            dest_port = rdr(10)
            port = rdr(11)

            ' If neither flag is set, pacc_type keeps the previous row's value, which is "" for
            ' the first row.
            If iss Then
                pacc_type = "permit"
            ElseIf abws Then
                pacc_type = "deny"
            End If

            If StrComp(dest_ip_mask, "0.0.0.0") = 0 And StrComp(src_addr, "255.255.255.255") = 0 And StrComp(src_mask, "0.0.0.0") = 0 And StrComp(prot, "255.255.255.255") = 0 Then
                buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " any" & fmtaclport(src_wmask, CStr(ref)) & " any"
            ElseIf StrComp(dest_ip_mask, "0.0.0.0") = 0 And StrComp(src_addr, "255.255.255.255") = 0 And StrComp(prot, "0.0.0.0") = 0 Then
                ' "UA" marks an unset port. The two conditions are complementary, so exactly one
                ' line is added; for example, dest_port "eq" with port 80 ends the line with " eq
                ' 80".
                If StrComp(dest_port, "UA") <> 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " any" & fmtaclport(src_wmask, CStr(ref)) & " host " & src_mask & " " & dest_port & " " & port
                ElseIf StrComp(dest_port, "UA") = 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " any" & fmtaclport(src_wmask, CStr(ref)) & " host " & src_mask
                End If
            ElseIf StrComp(src_mask, "0.0.0.0") = 0 And StrComp(prot, "255.255.255.255") = 0 And StrComp(src_addr, "0.0.0.0") = 0 Then
                If StrComp(dest_port, "UA") <> 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " host " & dest_ip_mask & fmtaclport(src_wmask, CStr(ref)) & " any " & dest_port & " " & port
                ElseIf StrComp(dest_port, "UA") = 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " host " & dest_ip_mask & fmtaclport(src_wmask, CStr(ref)) & " any"
                End If
            ElseIf StrComp(src_mask, "0.0.0.0") = 0 And StrComp(prot, "255.255.255.255") = 0 And StrComp(src_addr, "0.0.0.0") <> 0 Then
                If StrComp(dest_port, "UA") <> 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " " & dest_ip_mask & " " & src_addr & fmtaclport(src_wmask, CStr(ref)) & " any " & dest_port & " " & port
                ElseIf StrComp(dest_port, "UA") = 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " " & dest_ip_mask & " " & src_addr & fmtaclport(src_wmask, CStr(ref)) & " any"
                End If
            Else
                If StrComp(dest_port, "UA") <> 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " " & dest_ip_mask & " " & src_addr & fmtaclport(src_wmask, CStr(ref)) & " " & src_mask & " " & prot & " " & dest_port & " " & port
                ElseIf StrComp(dest_port, "UA") = 0 Then
                    buff = buff & vbCrLf & "Extended IP access-list " & acc_no & vbCrLf & pacc_type & " " & dest_addrake & " " & dest_ip_mask & " " & src_addr & fmtaclport(src_wmask, CStr(ref)) & " " & src_mask & " " & prot
                End If
            End If

        End While
        rdr.Close()

        fetchextendedacclistdet = buff
    End Function

    Private Function fetchnamedacclistdet(ByVal dev_id As Integer) As String
        Dim buff As String = ""
        Dim src_addr As String = ""
        Dim dest_mask, src_mask, dest_addrake As String
        Dim abws As Boolean
        Dim rdr As OleDb.OleDbDataReader
        Dim bus As String = ""
        Dim pacc_type As String = ""
        'get the details of the named access lists
        Dim cmmd As New OleDb.OleDbCommand("select * from Namd_Aclist where ref_dev =" & dev_id, con)
        ' Only the first row's column 0 is read and used as the list name; every heading below
        ' repeats that single name.
        rdr = cmmd.ExecuteReader

        If rdr.HasRows Then
            rdr.Read()
            bus = rdr(0)
        End If
        rdr.Close()

        Dim cmmd2 As New OleDb.OleDbCommand("select * from Namd_Aclist_Det where ref_dev = " & dev_id, con)
        rdr = cmmd2.ExecuteReader()
        While rdr.Read
            ' Column 0 is read both as the permit flag and as acc_id.
            Dim iss As Boolean = rdr(0)
            abws = rdr(1)
            Dim acc_id As Integer = rdr(0)
            Dim prot As String = rdr(2)
            src_addr = rdr(3)
            src_mask = rdr(4)
            dest_addrake = rdr(5)
            Dim dest_master As String = rdr(6)
            Dim dest_ada As String = rdr(7)
            dest_mask = rdr(8)
            Dim dest_port As String = rdr(9)
            Dim port As String = rdr(10)

            If iss Then
                pacc_type = "permit"
            ElseIf abws Then
                pacc_type = "deny"
            End If

            ' The all-"any" test looks at the source in columns 3 and 4 and the destination in
            ' columns 7 and 8, giving for example "permit tcp any any".
            If StrComp(src_addr, "0.0.0.0") = 0 And StrComp(src_mask, "255.255.255.255") = 0 And StrComp(dest_ada, "0.0.0.0") = 0 And StrComp(dest_mask, "255.255.255.255") = 0 Then
                buff = buff & vbCrLf & "Extended IP access list " & bus & vbCrLf & pacc_type & " " & prot & " any any"
            Else
                buff = buff & vbCrLf & "Extended IP access list " & bus & vbCrLf & pacc_type & " " & prot & " " & If(src_mask = "0.0.0.0", "host " & src_addr, If(src_addr = "0.0.0.0" And src_mask = "255.255.255.255", "any", src_addr & " " & src_mask)) & fmtaclport(dest_addrake, dest_master) & " " & dest_ada & " " & dest_mask & fmtaclport(dest_port, port)
            End If

        End While
        rdr.Close()
        fetchnamedacclistdet = buff
    End Function
    ''' <summary>
    ''' Returns a leading space, the option and the port, or "" when the option is "UA". For
    ''' example, fmtaclport("eq", "23") gives " eq 23".
    ''' </summary>
    Private Function fmtaclport(ByVal portopt As String, ByVal port As String) As String
        If portopt <> "UA" Then
            fmtaclport = " " & portopt & " " & port
        Else
            fmtaclport = ""
        End If
    End Function

#End Region

#Region "DISPLAY ARP DETAILS FOR THE  DEVICE"
    'the procedure that displays the ARp details of the device
    Private Sub disp_routerarpdet()
        Dim rder As OleDb.OleDbDataReader
        Dim ref As Integer
        Dim addr1, wan As String
        Dim addr2 As String = ""
        Dim rder2 As OleDb.OleDbDataReader
        Dim heading, display_cell As String
        Dim mac_addr As String = ""

        ' The padding widths below line the data up under these column titles.
        heading = "Protocol   Address           Age (min)  Hardware Addr     Type   Interface"

        'get the device id of routes

        Dim cmddff As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ' ref is the device number used to filter ARP rows. It stays 0 when the device isn't
        ' found.
        cmddff.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rder = cmddff.ExecuteReader()
        If rder.HasRows Then
            rder.Read()
            ref = rder(0)
        End If
        rder.Close()

        'get the interface names
        Dim cmdd As New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mac_addr] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        ' Lists every interface of this device through the join on the device number.
        cmdd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rder = cmdd.ExecuteReader()

        While rder.Read
            interface_type = rder(0)
            wan = interface_type
            'then check the interface type
            wan = modsave.functocheck_waninterfaces(wan)

            ' Only the first ARP row for each interface is used. When there is none, both the
            ' address and the MAC print as "UA".
            Dim ccm As New OleDbCommand("select * from ARP where int_name = ? and ref = " & ref, con)
            ccm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            rder2 = ccm.ExecuteReader()
            If rder2.HasRows = False Then
                addr2 = "UA"
                mac_addr = "UA"
            ElseIf rder2.HasRows = True Then
                rder2.Read()
                addr2 = rder2(1)
                mac_addr = rder2(2)
            End If
            rder2.Close()
            heading = heading & vbCrLf & "Internet   " & addr2 & Space(18 - Len(addr2)) & "120        " & mac_addr & Space(18 - Len(mac_addr)) & "ARPA   " & wan
        End While
        rder.Close()
        buffer1 = heading & vbCrLf

    End Sub

#End Region


#End Region

End Module
