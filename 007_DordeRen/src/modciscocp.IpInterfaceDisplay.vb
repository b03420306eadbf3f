' Builds Cisco IOS-style output text from stored device settings: the switchport configuration
' lines for one switch port, IP interface brief tables for routers and switches, and the DHCP
' address and mask recorded for an interface. Every lookup goes through the module's shared OleDb
' connection con. Per-device settings sit in the table named by rvblestble, with one row per
' Config_Variable and one column per device, so a value is found by matching a column name against
' the module field deviceused. The two table routines leave their output in the module field
' buffer1 instead of returning it. The router table calls fnd_dhcp_add to fill in Ethernet
' addresses stored as "UA".
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Partial Module modciscocp
    ''' <summary>
    ''' Builds the switchport configuration lines for port FastEthernet0/intportnum of the device in
    ''' deviceused, one line per non-default setting, joined with vbNewLine. Seven settings are read
    ''' in turn from the rvblestble table, and then the MAC entries from port_security. A setting at
    ''' its default (vlan 1, security maximum 1, shutdown violation mode, auto speed or duplex, "UA"
    ''' MAC) adds nothing. Example: vlan "10", mode "access" and every other setting at its default
    ''' give "switchport access vlan 10" followed by "switchport mode access".
    ''' </summary>
    Private Function fetch_switchportdet(ByVal intportnum As Integer) As String
        Dim con1 As OleDbConnection
        Dim rs1 As OleDbCommand
        Dim rd1, rd2, rd3, rd4 As OleDbDataReader
        Dim cmdport, mactype, sticky As String
        Dim devicetbl As New DataTable
        Dim connet, query, value As String
        Dim reft As Integer
        connet = ""
        value = ""
        mactype = ""
        sticky = ""
        ' intname "0/N" is the port key used in port_security, unlike the "FastEthernet0/N_..."
        ' keys of the settings table.
        Dim intname As String = "0/" & intportnum
        Dim DataAdapter As OleDbDataAdapter
        Dim tempint As Integer
        ' reft is the device key for the port_security query at the end.
        reft = functoret_finddeviceid()
        query = "FastEthernet0/" & intportnum & "_vlan"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        ' Scans the columns for the one named like deviceused, ignoring case. GoTo 1 leaves both
        ' loops at the first match, so only the first returned row counts. If no column matches,
        ' value keeps whatever it held before.
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 1
                End If
            Next
        Next
1:      tempint = CInt(value) 'converting vlan to integer value 
        If tempint <> 1 Then
            connet = "switchport access vlan " & tempint
        End If
        ' Fill appends to the rows already in the table, so they are cleared before each new
        ' lookup; the columns stay.
        devicetbl.Rows.Clear()
        query = "FastEthernet0/" & intportnum & "_trunk_admode"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 2
                End If
            Next
        Next
2:      If value = "access" Then
            If connet <> "" Then
                connet = connet & vbNewLine & "switchport mode access"
            Else
                connet = "switchport mode access"
            End If
        ElseIf value = "trunk" Then
            If connet <> "" Then
                connet = connet & vbNewLine & "switchport mode trunk"
            Else
                connet = "switchport mode trunk"
            End If
        End If

        devicetbl.Rows.Clear()
        query = "FastEthernet0/" & intportnum & "_security"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 3
                End If
            Next
        Next
3:      If value = "enable" Then
            If connet = "" Then
                connet = "switchport port-security"
            Else
                connet = connet & vbNewLine & "switchport port-security"
            End If
        End If

        devicetbl.Rows.Clear()
        query = "FastEthernet0/" & intportnum & "_sec_max"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 4
                End If
            Next
        Next
4:      tempint = CInt(value)
        If tempint <> 1 Then
            connet = connet & vbNewLine & "switchport port-security maximum " & tempint
        End If

        devicetbl.Rows.Clear()
        query = "FastEthernet0/" & intportnum & "_sec_violat_mode"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 5
                End If
            Next
        Next
5:      If value <> "shutdown" Then
            connet = connet & vbNewLine & "switchport port-security violation " & value
        End If

        devicetbl.Rows.Clear()
        query = "FastEthernet0/" & intportnum & "_speed"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 6
                End If
            Next
        Next
6:      If value <> "auto" Then
            If connet <> "" Then
                connet = connet & vbNewLine & "speed " & value
            Else
                connet = "speed " & value
            End If
        End If

        devicetbl.Rows.Clear()
        query = "FastEthernet0/" & intportnum & "_dtype"
        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        DataAdapter.SelectCommand.Parameters.AddWithValue("?", query)
        DataAdapter.Fill(devicetbl)
        For Each row As DataRow In devicetbl.Rows
            For Each col As DataColumn In devicetbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    value = row.Item(col)
                    GoTo 7
                End If
            Next
        Next
7:      If value <> "auto" Then
            If connet <> "" Then
                connet = connet & vbNewLine & "duplex " & value
            Else
                connet = "duplex " & value
            End If
        End If
        ' Reads the port's MAC entry, using only the first matching row. Column 1 is written after
        ' "mac-address" and column 5 after "mac-address sticky".
        rs1 = New OleDbCommand("select * from port_security where ref=? and port=?", con)
        rs1.Parameters.AddWithValue("?", reft)
        rs1.Parameters.AddWithValue("?", intname)
        rd1 = rs1.ExecuteReader
        If rd1.HasRows = True Then
            rd1.Read()
            mactype = rd1.Item(1)
            sticky = rd1.Item(5)
        End If
        rd1.Close()
        ' "UA" and an empty string both mean no entry, so neither adds a line.
        If mactype <> "UA" And mactype <> "" Then
            connet = connet & vbNewLine & "switchport port-security mac-address " & mactype
        End If
        If sticky <> "UA" And sticky <> "" Then
            connet = connet & vbNewLine & "switchport port-security mac-address sticky " & sticky
        End If
        fetch_switchportdet = connet
    End Function
    ''' <summary>
    ''' Builds the router's IP interface brief table from int_device joined with int_det for the
    ''' device in deviceused, and stores it, ending in a line break, in buffer1. In each joined row,
    ''' column 3 is the interface type, 4 its address, 7 its line status and 8 its protocol status.
    ''' Every row is reported as YES Manual.
    ''' </summary>
    Private Sub disp_routerip_interfacedet()
        Dim holder As String = ""
        Dim intip, intline, intprot As String
        holder = ""
        intip = ""
        intline = ""
        intprot = ""
        Dim rs As OleDbCommand
        Dim rd As OleDbDataReader
        Dim interfaceip As String
        Dim temp1 As String = ""
        Dim temp2 As String = ""
        Dim inttemp As String
        holder = "Interface                   IP-Address     OK?   Method     Status    Protocol"

        'create access command
        rs = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        rs.Parameters.AddWithValue("?", If(deviceused, ""))
        rd = rs.ExecuteReader
        While rd.Read() = True
            ' interface_type is a module field, so after the loop it holds the last row's type.
            interface_type = rd.Item(3)
            temp2 = interface_type
            ' The printed name comes from functocheck_waninterfaces, while the raw type is still
            ' used for the Ethernet test and the DHCP lookup.
            temp2 = modsave.functocheck_waninterfaces(temp2)

            intip = rd.Item(4)
            intline = rd.Item(7)
            intprot = rd.Item(8)
            ' An Ethernet interface with no stored address ("UA") shows the address DHCP gave it,
            ' or "UA" again if none is recorded.
            If (InStr(UCase(interface_type), "ETHERNET") > 0) Or (InStr(UCase(interface_type), "FASTETHERNET") > 0) Then
                If intip = "UA" Then
                    intip = fnd_dhcp_add(interface_type, deviceused)
                End If
            End If

            ' Space throws on a negative count, so the interface name must stay within 28
            ' characters and the address within 15; a line status over 10 gets no padding.
            ' Example: "FastEthernet0/1" is 15 characters and gets 13 spaces.
            holder = holder & vbCrLf & temp2 & Space(28 - Len(temp2)) & intip & Space(15 - Len(intip)) & "YES   Manual     " & intline & Space(Math.Max(0, 10 - Len(intline))) & intprot

        End While
        rd.Close()
        buffer1 = holder & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the switch's IP interface brief table into buffer1. It starts with a vlan 1 row from
    ''' the FastEthernet1_ip_address, _line and _prot settings. Twelve Unassigned port rows follow,
    ''' from the FastEthernet0/1 to 0/12 _line and _prot settings. The 2970G-24T platform names its
    ''' ports GigabitEthernet, and any other platform FastEthernet.
    ''' </summary>
    Private Sub display_switchipintdet()
        Dim holder As String
        Dim ipadd, line, stat As String
        ipadd = ""
        line = ""
        stat = ""
        holder = ""
        Dim i, fecp As Integer
        Dim propertytble As New DataTable
        ' Indexed by port number 1 to 12. Entries with no matching device column stay Nothing,
        ' which prints as empty with full padding.
        Dim proarray(15) As String
        Dim ptype As String
        ptype = fetchdevplatform(deviceused)
        holder = "Interface             IP-Address            OK?     Method      Status    Protocol"
        Dim connet As String = holder
        Dim DataAdapter As OleDbDataAdapter

        'create access command
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        DataAdapter.Fill(propertytble)
        For Each row As DataRow In propertytble.Rows
            For Each col As DataColumn In propertytble.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    ipadd = row.Item(col)
                    GoTo 9
                End If
            Next
        Next
9:      propertytble.Rows.Clear()
        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable= 'FastEthernet1_line' ", con)
        DataAdapter.Fill(propertytble)
        For Each row As DataRow In propertytble.Rows
            For Each col As DataColumn In propertytble.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    line = row.Item(col)
                    GoTo 10
                End If
            Next
        Next
10:     propertytble.Rows.Clear()

        DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable= 'FastEthernet1_prot' ", con)
        DataAdapter.Fill(propertytble)
        For Each row As DataRow In propertytble.Rows
            For Each col As DataColumn In propertytble.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    stat = row.Item(col)
                    GoTo 11
                End If
            Next
        Next
11:     propertytble.Rows.Clear()
        ' Math.Max keeps at least one space between line and protocol status, even for a long line
        ' value. The address must be at most 22 characters or Space throws.
        connet = "vlan 1                " & ipadd & Space(22 - Len(ipadd)) & "YES     Manual       " & line & Space(Math.Max(1, 11 - Len(line))) & stat
        holder = holder & vbCrLf & connet
        fecp = 1
        ' Runs for fecp 1 to 12: the test comes after the body, so the loop stops once fecp
        ' reaches 13.
        Do
            ' int_port is a module field reused here as the lookup key.
            int_port = "FastEthernet0/" & fecp & "_line"

            DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
            DataAdapter.SelectCommand.Parameters.AddWithValue("?", int_port)
            DataAdapter.Fill(propertytble)
            For Each row As DataRow In propertytble.Rows
                For Each col As DataColumn In propertytble.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        proarray(fecp) = row.Item(col)
                        GoTo MODCISCOCP15
                    End If
                Next
            Next
MODCISCOCP15:
            propertytble.Rows.Clear()
            fecp = fecp + 1
        Loop Until fecp >= 13
        Dim proarray1(15) As String

        propertytble.Rows.Clear()
        fecp = 1
        Do

            int_port = "FastEthernet0/" & fecp & "_prot"

            DataAdapter = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
            DataAdapter.SelectCommand.Parameters.AddWithValue("?", int_port)
            DataAdapter.Fill(propertytble)
            For Each row As DataRow In propertytble.Rows
                For Each col As DataColumn In propertytble.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        proarray1(fecp) = row.Item(col)
                        GoTo MODCISCOCP16
                    End If
                Next
            Next
MODCISCOCP16:
            propertytble.Rows.Clear()
            fecp = fecp + 1
        Loop Until fecp >= 13

        ' Ports 1 to 9 get one extra space so the shorter name lines up with ports 10 to 12.
        ' "GigabitEthernet0/5" is 18 characters plus 1 plus 3 spaces, and "GigabitEthernet0/10" is
        ' 19 plus 3, so both reach column 22.
        If ptype = "2970G-24T" Then
            fecp = 1
            Do
                ' Space(11 - Len(...)) throws if a stored line status is longer than 11
                ' characters.
                connet = "GigabitEthernet0/" & fecp & " " & Space(22 - Len("GigabitEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & proarray(fecp) & Space(11 - Len(proarray(fecp))) & proarray1(fecp)
                holder = holder & vbCrLf & connet
                fecp = fecp + 1
            Loop Until fecp >= 10

            fecp = 10
            Do
                connet = "GigabitEthernet0/" & fecp & Space(22 - Len("GigabitEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & proarray(fecp) & Space(11 - Len(proarray(fecp))) & proarray1(fecp)
                holder = holder & vbCrLf & connet
                fecp = fecp + 1
            Loop Until fecp >= 13
        Else
            ' Same alignment with the shorter prefix: 22 - 16 gives 6 spaces, so "FastEthernet0/5"
            ' gets 7 and "FastEthernet0/10" gets 6.
            fecp = 1
            Do
                connet = "FastEthernet0/" & fecp & " " & Space(22 - Len("FastEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & proarray(fecp) & Space(11 - Len(proarray(fecp))) & proarray1(fecp)
                holder = holder & vbCrLf & connet
                fecp = fecp + 1
            Loop Until fecp >= 10
            fecp = 10
            Do
                connet = "FastEthernet0/" & fecp & Space(22 - Len("FastEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & proarray(fecp) & Space(11 - Len(proarray(fecp))) & proarray1(fecp)
                holder = holder & vbCrLf & connet
                fecp = fecp + 1
            Loop Until fecp >= 13
        End If
        buffer1 = holder & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the DHCP address recorded in dhcp_info_tbl for interface inttype on device devname,
    ''' or "UA" when none exists. The device's key is column 0 of its row in the rdevtble table. If
    ''' no device row is found, tempref stays 0 and is used as the key.
    ''' </summary>
    Public Function fnd_dhcp_add(ByVal inttype As String, ByVal devname As String) As String
        'checking the availbility of DHCP supported interface/IP address
        Dim rs As OleDbCommand
        Dim rd As OleDbDataReader
        Dim ipvalue As String
        rs = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        rs.Parameters.AddWithValue("?", If(devname, ""))
        rd = rs.ExecuteReader
        Dim tempref As Integer
        If rd.HasRows = True Then
            rd.Read()
            tempref = rd.Item(0)
        End If
        rd.Close()

        rs = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=? and int_name =?", con)
        rs.Parameters.AddWithValue("?", tempref)
        rs.Parameters.AddWithValue("?", If(inttype, ""))
        rd = rs.ExecuteReader
        If rd.HasRows = True Then
            rd.Read()
            ' Only the first matching row is read.
            ipvalue = rd.Item(0)
        Else
            ipvalue = "UA"
        End If
        rd.Close()

        fnd_dhcp_add = ipvalue
    End Function
    ''' <summary>
    ''' Does the same device and interface lookup as fnd_dhcp_add, but returns a mask. When the
    ''' interface has a DHCP address, it returns the mask_add of the first dhcp_info_tbl row whose
    ''' dhcp_type is 'server'; that query is not tied to this device or interface. Otherwise it
    ''' returns "UA".
    ''' </summary>
    Public Function fnd_dhcp_maskadd(ByVal inttype As String, ByVal devname As String) As String
        'checking the availbility of DHCP supported interface/IP address
        Dim rs As OleDbCommand
        Dim rd As OleDbDataReader
        Dim ipvalue, maskvalue As String
        ipvalue = ""
        rs = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        rs.Parameters.AddWithValue("?", If(devname, ""))
        rd = rs.ExecuteReader
        Dim tempref As Integer
        If rd.HasRows = True Then
            rd.Read()
            tempref = rd.Item(0)
        End If
        rd.Close()

        rs = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=? and int_name =?", con)
        rs.Parameters.AddWithValue("?", tempref)
        rs.Parameters.AddWithValue("?", If(inttype, ""))
        rd = rs.ExecuteReader
        If rd.HasRows = True Then
            rd.Read()
            ipvalue = rd.Item(0)
        End If
        rd.Close()

        ' Both "UA" and a missing row count as no address.
        If ipvalue <> "UA" And ipvalue <> "" Then
            rs = New OleDbCommand("select mask_add from dhcp_info_tbl where dhcp_type='server'", con)
            rd = rs.ExecuteReader
            If rd.HasRows = True Then
                rd.Read()
                maskvalue = rd.Item(0)
            End If
        Else
            maskvalue = "UA"
        End If


        ' Closes whichever reader was opened last: the server query's when an address was found,
        ' otherwise the interface query's, which is already closed.
        rd.Close()

        fnd_dhcp_maskadd = maskvalue
    End Function
End Module
