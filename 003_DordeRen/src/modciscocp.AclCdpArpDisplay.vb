' Produces router and switch show-command text (access lists, ARP table, CDP neighbours,
' interfaces and global settings, host data, compression, startup configuration) from tables read
' through the module's shared connection con. The two access-list functions return their text,
' while every disp_ routine writes its finished text, ending in a newline, to the module-level
' buffer1, replacing what was there. Per-device settings come from rvblestble, which holds one row
' per Config_Variable and one column per device; the helpers pick the column whose name matches a
' device name, ignoring case. The device shown is the one named in the module-level deviceused,
' and the ARP and CDP neighbour routines also overwrite the module-level interface_type as they
' loop.
Imports System.Data.OleDb

Partial Module modciscocp
    ''' <summary>
    ''' Builds one entry per Ext_Aclist row of the device, each on a new line with its own list
    ''' header, so a list with three rules repeats the header three times. Columns 0 to 11 are read
    ''' by position with implicit conversion, so a null in any of them raises a conversion error. A
    ''' device without rows yields an empty string.
    ''' </summary>
    Private Function fetchextendedacclistdet(ByVal dev_id As Integer) As String
        Dim tmpacclistnum As Integer
        Dim desip As String, destwild As String, tmpip As Integer, tmpwild As Integer, resultstr As String = ""
        Dim protstr As String, srcip As String, srcwild As String, srcprotstr As String
        Dim action_permit, action_deny, tmpbool As Boolean
        Dim rsttacl As OleDbCommand
        Dim rsttacl_res As OleDbDataReader
        Dim actionstr As String, protocol As String = "", srcport As Integer, dstport As Integer
        rsttacl = New OleDbCommand("select * from Ext_Aclist where ref_device = ?", con)
        rsttacl.Parameters.AddWithValue("?", dev_id)
        rsttacl_res = rsttacl.ExecuteReader()
        While (rsttacl_res.Read())
            tmpacclistnum = rsttacl_res(0)
            action_permit = rsttacl_res(1)
            action_deny = rsttacl_res(2)
            actionstr = rsttacl_res(3)
            srcip = rsttacl_res(4)
            srcwild = rsttacl_res(5)
            srcprotstr = rsttacl_res(6)
            dstport = rsttacl_res(7)
            desip = rsttacl_res(8)
            destwild = rsttacl_res(9)
            protstr = rsttacl_res(10)
            srcport = rsttacl_res(11)
            ' A row with neither flag set keeps the permit or deny word of the previous row, or an
            ' empty string on the first row.
            If (action_permit) Then
                protocol = "permit"
            ElseIf (action_deny) Then
                protocol = "deny"
            End If
            If (srcip = "0.0.0.0" And srcwild = "255.255.255.255" And desip = "0.0.0.0" And destwild = "255.255.255.255") Then
                resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " any" & fmtaclport(srcprotstr, CStr(dstport)) & " any"
            ElseIf (srcip = "0.0.0.0" And srcwild = "255.255.255.255" And destwild = "0.0.0.0") Then
                ' It is a destination rule
                If (protstr <> "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " any" & fmtaclport(srcprotstr, CStr(dstport)) & " host " & desip & " " & protstr & " " & srcport
                ElseIf (protstr = "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " any" & fmtaclport(srcprotstr, CStr(dstport)) & " host " & desip
                End If
            ElseIf (desip = "0.0.0.0" And destwild = "255.255.255.255" And srcwild = "0.0.0.0") Then
                ' It is a source rule
                If (protstr <> "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " host " & srcip & fmtaclport(srcprotstr, CStr(dstport)) & " any " & protstr & " " & srcport
                ElseIf (protstr = "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " host " & srcip & fmtaclport(srcprotstr, CStr(dstport)) & " any"
                End If
            ElseIf (desip = "0.0.0.0" And destwild = "255.255.255.255" And srcwild <> "0.0.0.0") Then
                ' It is a source rule
                If (protstr <> "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " " & srcip & " " & srcwild & fmtaclport(srcprotstr, CStr(dstport)) & " any " & protstr & " " & srcport
                ElseIf (protstr = "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " " & srcip & " " & srcwild & fmtaclport(srcprotstr, CStr(dstport)) & " any"
                End If
            Else
                ' It is a generic rule
                If (protstr <> "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " " & srcip & " " & srcwild & fmtaclport(srcprotstr, CStr(dstport)) & " " & desip & " " & destwild & " " & protstr & " " & srcport
                ElseIf (protstr = "UA") Then
                    resultstr &= vbNewLine & "Extended IP access-list " & tmpacclistnum & vbNewLine & protocol & " " & actionstr & " " & srcip & " " & srcwild & fmtaclport(srcprotstr, CStr(dstport)) & " " & desip & " " & destwild
                End If
            End If
        End While
        rsttacl_res.Close()
        Return resultstr
    End Function
    ''' <summary>
    ''' Takes the list name only from the first Namd_Aclist row of the device, leaving it empty when
    ''' there is none. It then emits one header-plus-rule entry per Namd_Aclist_Det row, so the
    ''' header repeats for each rule.
    ''' </summary>
    Private Function fetchnamedacclistdet(ByVal dev_id As Integer) As String
        Dim tmpacclistname As String = "", desip As String = "", tmpip As Integer, resultstr As String = ""
        Dim protstr As String, srcip As String = "", srcwild As String = ""
        Dim action_permit, action_deny, tmpbool As Boolean
        Dim rsttacl As OleDbCommand
        Dim rsttacl_res As OleDbDataReader
        Dim destwild As String = "", actionstr As String, protocol As String = ""
        Dim colstr6 As String, colstr9 As String, colstr10 As String
        rsttacl = New OleDbCommand("select * from Namd_Aclist where ref_dev =?", con)
        rsttacl.Parameters.AddWithValue("?", dev_id)
        rsttacl_res = rsttacl.ExecuteReader()
        If (rsttacl_res.HasRows) Then
            rsttacl_res.Read()
            tmpacclistname = rsttacl_res(0)
        End If
        rsttacl_res.Close()
        rsttacl = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev = ?", con)
        rsttacl.Parameters.AddWithValue("?", dev_id)
        rsttacl_res = rsttacl.ExecuteReader()
        While (rsttacl_res.Read())
            action_permit = rsttacl_res(0)
            action_deny = rsttacl_res(1)
            tmpip = rsttacl_res(0)
            protstr = rsttacl_res(2)
            desip = rsttacl_res(3)
            destwild = rsttacl_res(4)
            actionstr = rsttacl_res(5)
            ' Columns 5 and 6 are the port option and port printed after the first address,
            ' columns 9 and 10 those after the second; a UA option in either pair drops that port
            ' text.
            colstr6 = rsttacl_res(6)
            srcip = rsttacl_res(7)
            srcwild = rsttacl_res(8)
            colstr9 = rsttacl_res(9)
            colstr10 = rsttacl_res(10)
            If (action_permit) Then
                protocol = "permit"
            ElseIf (action_deny) Then
                protocol = "deny"
            End If
            If (desip = "0.0.0.0" And destwild = "255.255.255.255" And srcip = "0.0.0.0" And srcwild = "255.255.255.255") Then
                resultstr &= vbNewLine & "Extended IP access list " & tmpacclistname & vbNewLine & protocol & " " & protstr & " any any"
            Else
                ' Any rule other than any/any is printed as its source, as host, any or address
                ' and wildcard, then the destination address and wildcard, each with its port.
                resultstr &= vbNewLine & "Extended IP access list " & tmpacclistname & vbNewLine & protocol & " " & protstr & " " & If(destwild = "0.0.0.0", "host " & desip, If(desip = "0.0.0.0" And destwild = "255.255.255.255", "any", desip & " " & destwild)) & fmtaclport(actionstr, colstr6) & " " & srcip & " " & srcwild & fmtaclport(colstr9, colstr10)
            End If
        End While
        rsttacl_res.Close()
        Return resultstr
    End Function
    ''' <summary>
    ''' UA marks an absent port and yields an empty string; otherwise the option and port come back
    ''' with a leading space so callers can append them directly, for example eq and 80 give a
    ''' space, eq, a space and 80.
    ''' </summary>
    Private Function fmtaclport(ByVal portopt As String, ByVal port As String) As String
        If portopt <> "UA" Then
            fmtaclport = " " & portopt & " " & port
        Else
            fmtaclport = ""
        End If
    End Function
    ''' <summary>
    ''' Looks up the device number of deviceused, then walks that device's interfaces in riptbl and,
    ''' for each, takes the first ARP row matching the raw interface name and device number. An
    ''' interface without ARP rows shows UA in both value columns. If the device is not found,
    ''' dev_ref stays 0 and the ARP queries search with ref 0.
    ''' </summary>
    Private Sub disp_routerarpdet()
        Dim dev_ref As Integer
        Dim strtmparpage As String = "", strtmparphdware As String = ""
        Dim rsttemp As OleDbCommand, checkresult As OleDbDataReader, rsttemp2 As OleDbDataReader
        Dim strtemp As String = ""
        Dim newint As String = ""
        strtemp = "Protocol   Address           Age (min)  Hardware Addr     Type   Interface"
        ' Table names are concatenated into the SQL, while the device name goes in as a parameter,
        ' with Nothing replaced by an empty string.
        rsttemp = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        rsttemp.Parameters.AddWithValue("?", If(deviceused, ""))
        checkresult = rsttemp.ExecuteReader()
        If (checkresult.HasRows) Then
            checkresult.Read()
            dev_ref = checkresult(0)
        End If
        checkresult.Close()
        rsttemp = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mac_addr] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        rsttemp.Parameters.AddWithValue("?", If(deviceused, ""))
        checkresult = rsttemp.ExecuteReader()
        While (checkresult.Read())
            ' Writes the module-level interface_type; the raw name drives the ARP lookup, while
            ' the name returned by modsave.functocheck_waninterfaces is what gets printed.
            interface_type = checkresult(0)
            newint = interface_type
            newint = modsave.functocheck_waninterfaces(newint)
            ' Only the variable is reused here; checkresult keeps reading from the earlier
            ' command's interface rows.
            rsttemp = New OleDbCommand("select * from ARP where int_name =? and ref = ?", con)
            rsttemp.Parameters.AddWithValue("?", If(interface_type, ""))
            rsttemp.Parameters.AddWithValue("?", dev_ref)
            rsttemp2 = rsttemp.ExecuteReader()
            If Not (rsttemp2.HasRows) Then
                strtmparpage = "UA"
                strtmparphdware = "UA"
            ElseIf (rsttemp2.HasRows) Then
                rsttemp2.Read()
                strtmparpage = rsttemp2(1)
                strtmparphdware = rsttemp2(2)
            End If
            rsttemp2.Close()
            ' Value columns are padded to 18 characters, so each ARP value must be at most 18 long
            ' because Space rejects a negative count; the age column is always printed as 120.
            ' Example: a 10-character value gets 8 spaces.
            strtemp &= vbNewLine & "Internet   " & strtmparpage & Space(18 - Len(strtmparpage)) & "120        " & strtmparphdware & Space(18 - Len(strtmparphdware)) & "ARPA   " & newint
        End While
        checkresult.Close()
        buffer1 = strtemp & vbNewLine
    End Sub
    ''' <summary>
    ''' Lists CDP neighbours of deviceused from its interfaces with nw_protocol d and int_status
    ''' set, skipping those whose next-hop device name is empty or UA. A neighbour is printed only
    ''' when int_status of its own matching interface is true, found by using the first column of
    ''' the neighbour's device row as ref in riptbl. Both lookups read without checking for rows, so
    ''' a neighbour missing from either table raises an error.
    ''' </summary>
    Private Sub disp_routercdpneighdet()
        Dim strtmpdevname As String, tmptime As String, temptime As String, strtemp As String = ""
        Dim checkresult As OleDbDataReader, checkresult1 As OleDbDataReader, checkresult2 As OleDbDataReader, rsttemp As OleDbCommand
        Dim tsprop As Boolean, rowcnt As Integer = 0, platform As String
        Dim len_holdtime As Integer, space_holdtime As Integer, len_local_int As Integer, space_local_int As Integer
        Dim tempname As String, tmpvar As Boolean, tmpname As String = ""
        strtemp = "Capability Codes: R - Router, T - Trans Bridge, B - Source Route Bridge " & vbNewLine & "S -Switch, H - Host, i - IGMP, r - Repeater " & vbNewLine & "Device ID      Local Intrfce         HoldTime   Capability   Platform    Port ID"
        rsttemp = New OleDbCommand("SELECT int_name,next_hop_devname,next_hop_intname,next_hopip FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'd' and [" & riptbl & "].[int_status] = yes ", con)
        rsttemp.Parameters.AddWithValue("?", If(deviceused, ""))
        checkresult = rsttemp.ExecuteReader()
        While (checkresult.Read())
            ' tmpname is the local interface and interface_type, overwriting the module-level
            ' field, is the neighbour's interface; both print in the form
            ' modsave.functocheck_waninterfaces returns, but the raw neighbour name goes into the
            ' later query.
            tmpname = checkresult(0)
            tmpname = modsave.functocheck_waninterfaces(tmpname)
            interface_type = checkresult(2)
            tempname = interface_type
            tempname = modsave.functocheck_waninterfaces(tempname)
            strtmpdevname = checkresult(1)
            If (strtmpdevname <> "" And strtmpdevname <> "UA") Then
                ' Hold time comes from the neighbour's own column in rvblestble, and platform is
                ' the neighbour's Dev_cat from the Device table.
                tmptime = fetchcdpholdtime(strtmpdevname)
                platform = fetchdevplatform(strtmpdevname)
                rsttemp = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
                rsttemp.Parameters.AddWithValue("?", If(strtmpdevname, ""))
                checkresult1 = rsttemp.ExecuteReader
                checkresult1.Read()
                rowcnt = checkresult1(0)
                checkresult1.Close()
                rsttemp = New OleDbCommand("select int_status from " & riptbl & " where int_name=? and ref=?", con)
                rsttemp.Parameters.AddWithValue("?", If(interface_type, ""))
                rsttemp.Parameters.AddWithValue("?", rowcnt)
                checkresult2 = rsttemp.ExecuteReader()
                checkresult2.Read()
                tmpvar = checkresult2(0)
                checkresult2.Close()
                If (Len(strtmpdevname) >= Len("Device ID")) Then
                    len_holdtime = Len(strtmpdevname) - Len("Device ID") + 2
                    space_holdtime = 2
                Else
                    len_holdtime = Len("Device ID") - Len(strtmpdevname)
                    space_holdtime = len_holdtime + Len("Device ID") - Len(strtmpdevname)
                End If
                If (Len(interface_type) >= Len("Local Intrfce")) Then
                    len_local_int = Len(interface_type) - Len("Local Intrfce") + 2
                    space_local_int = 2
                Else
                    len_local_int = Len("Local Intrfce") - Len(interface_type)
                    space_local_int = len_local_int + Len("Local Intrfce") - Len(interface_type)
                End If
                ' Example: neighbour R2 on a shown local interface Serial0 with hold time 180 gets
                ' 13 spaces after R2, 15 after Serial0 and 8 after 180. Each entry ends with an
                ' extra newline, so entries are separated by a blank line.
                If (tmpvar) Then
                    ' Column widths require a local interface under 22 and a hold time under 11
                    ' characters; a longer device or platform name gets no padding. Capability is
                    ' always shown as R.
                    strtemp &= vbNewLine & strtmpdevname & Space(Math.Max(0, 15 - Len(strtmpdevname))) & tmpname & Space(22 - Len(tmpname)) & tmptime & Space(11 - Len(tmptime)) & "R             " & platform & Space(Math.Max(0, 11 - Len(platform))) & tempname & vbNewLine
                End If
            End If
        End While
        checkresult.Close()
        buffer1 = strtemp & vbNewLine
    End Sub
    ''' <summary>
    ''' Returns the Dev_cat of the first Device row named devname, or an empty string when there is
    ''' none.
    ''' </summary>
    Private Function fetchdevplatform(ByVal devname As String) As String
        Dim rslt As OleDbCommand, check As OleDbDataReader, devcat As String
        rslt = New OleDbCommand("select Dev_cat from Device where Device_Name =?", con)
        rslt.Parameters.AddWithValue("?", If(devname, ""))
        check = rslt.ExecuteReader()
        devcat = ""
        If check.HasRows Then
            check.Read()
            devcat = check(0)
        End If
        check.Close()
        Return devcat
    End Function
    ''' <summary>
    ''' Prints one block per row joined from int_device and int_det for deviceused, reading columns
    ''' by position: 3 for the name, 6 and 7 for the two states, 11 for encapsulation and 13 for CDP
    ''' status. Send and hold times are the device-wide settings, fetched again for every row,
    ''' except that a disabled row shows fixed values of 180 and 60.
    ''' </summary>
    Private Sub disp_routercdpinterfacedet()
        Dim rsttemp As OleDbCommand
        Dim checkresult As OleDbDataReader
        Dim strtemp As String = ""
        Dim sendtime As String = ""
        Dim holdtime As String = ""
        Dim cdpstatus As String = ""
        Dim tmpint As String = ""
        rsttemp = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        rsttemp.Parameters.AddWithValue("?", If(deviceused, ""))
        checkresult = rsttemp.ExecuteReader
        While checkresult.Read
            sendtime = fetchcdpsend()
            holdtime = fetchcdpholdtime(deviceused)
            cdpstatus = checkresult(13)
            If (cdpstatus = "disabled") Then
                holdtime = "180"
                sendtime = "60"
            End If
            tmpint = checkresult(3)
            tmpint = modsave.functocheck_waninterfaces(tmpint)
            strtemp = strtemp & vbNewLine & tmpint & " is " & checkresult(6) & " , line protocol is " & checkresult(7) & " ,Encapsulation " & checkresult(11) & vbNewLine & "Sending CDP packets every " & sendtime & vbNewLine & "Holdtime is " & holdtime & " seconds"
        End While
        checkresult.Close()
        buffer1 = strtemp & vbNewLine
    End Sub
    ''' <summary>
    ''' Returns the cdp_send value from the rvblestble column named like deviceused, ignoring case.
    ''' Only the first matching row is examined because of the outer Exit For; with no row or no
    ''' such column the result is Nothing, which concatenates as an empty string.
    ''' </summary>
    Private Function fetchcdpsend() As String
        Dim tablerows As Integer
        Dim sendtime As String
        Dim tmpdatatable As New DataTable
        Dim tmpinfo As OleDbDataAdapter
        tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_send' ", con)
        tmpinfo.Fill(tmpdatatable)
        For Each oDataRow As DataRow In tmpdatatable.Rows
            For Each oDataColumn As DataColumn In tmpdatatable.Columns
                If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                    sendtime = oDataRow(oDataColumn)
                    Exit For
                End If
            Next
            Exit For
        Next
        Return sendtime
    End Function
    ''' <summary>
    ''' Same lookup as fetchcdpsend for cdp_holdtime, but against the column named by the argument,
    ''' so callers can read a neighbour's setting as well as that of deviceused. Example: with
    ''' columns Config_Variable, R1 and R2, an argument of r2 reads the R2 value.
    ''' </summary>
    Private Function fetchcdpholdtime(ByVal strtmpdevname As String) As String
        Dim tablerows As Integer
        Dim holdtime As String
        Dim tmpdatatable As New DataTable
        Dim tmpinfo As OleDbDataAdapter
        tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_holdtime' ", con)
        tmpinfo.Fill(tmpdatatable)
        For Each oDataRow As DataRow In tmpdatatable.Rows
            For Each oDataColumn As DataColumn In tmpdatatable.Columns
                If StrComp(oDataColumn.ColumnName, strtmpdevname, vbTextCompare) = 0 Then
                    holdtime = oDataRow(oDataColumn)
                    Exit For
                End If
            Next
            Exit For
        Next
        Return holdtime
    End Function
    ''' <summary>
    ''' The counters are fixed text and depend on no device or table.
    ''' </summary>
    Private Sub disp_routercdptrafficdet()
        Dim strtemp As String = ""
        strtemp = "Total Packets output: 445, Input: 350" & vbNewLine & "Hdr syntax: 0, Chksum error: 0, Encaps failed: 3" & vbNewLine & "No memory: 0, Invalid packet: 0, Fragmented: 0" & vbNewLine & "CDP version 1 advertisements output:352,input:146"
        buffer1 = strtemp & vbNewLine
    End Sub
    ''' <summary>
    ''' Reads cdp_send, cdp_holdtime and cdp_advertise for deviceused with the same column lookup as
    ''' fetchcdpsend, reusing one DataTable. Clearing the rows between fills matters: otherwise a
    ''' later Fill would append its row after the earlier one, and the first-row-only loop would
    ''' read the earlier variable again.
    ''' </summary>
    Private Sub disp_routercdpdet()
        Dim strtemp As String = ""
        Dim tmpdatatable As New DataTable
        Dim tmpinfo As OleDbDataAdapter
        Dim sendtime As String = ""
        Dim holdtime As String = ""
        Dim advertise As String = ""
        If (check_cdpenabled()) Then
            tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_send' ", con)
            tmpinfo.Fill(tmpdatatable)
            For Each oDataRow As DataRow In tmpdatatable.Rows
                For Each oDataColumn As DataColumn In tmpdatatable.Columns
                    If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                        sendtime = oDataRow(oDataColumn)
                        Exit For
                    End If
                Next
                Exit For
            Next
            tmpdatatable.Rows.Clear()
            tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_holdtime' ", con)
            tmpinfo.Fill(tmpdatatable)
            For Each oDataRow As DataRow In tmpdatatable.Rows
                For Each oDataColumn As DataColumn In tmpdatatable.Columns
                    If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                        holdtime = oDataRow(oDataColumn)
                        Exit For
                    End If
                Next
                Exit For
            Next
            tmpdatatable.Rows.Clear()
            tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_advertise' ", con)
            tmpinfo.Fill(tmpdatatable)
            For Each oDataRow As DataRow In tmpdatatable.Rows
                For Each oDataColumn As DataColumn In tmpdatatable.Columns
                    If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                        advertise = oDataRow(oDataColumn)
                        Exit For
                    End If
                Next
                Exit For
            Next
            tmpdatatable.Rows.Clear()
            strtemp = "Global CDP information:" & vbNewLine & "Sending CDP packets every " & sendtime & " seconds" & vbNewLine & "Sending a holdtime value of " & holdtime & " seconds" & vbNewLine & "sending CDPV2 advertisements is " & advertise
            buffer1 = strtemp & vbNewLine
        Else
            strtemp = "% CDP is not enabled"
            buffer1 = strtemp & vbNewLine
        End If
    End Sub
    ''' <summary>
    ''' True only for enable and False for disable; any other value, including a missing row or
    ''' column, ends the function without a Return and so yields the Boolean default False.
    ''' </summary>
    Private Function check_cdpenabled() As Boolean
        Dim tmpdatatable As New DataTable
        Dim tmpinfo As OleDbDataAdapter
        Dim tmpstr As String = ""
        tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'cdp_enabled' ", con)
        tmpinfo.Fill(tmpdatatable)
        For Each oDataRow As DataRow In tmpdatatable.Rows
            For Each oDataColumn As DataColumn In tmpdatatable.Columns
                If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                    tmpstr = oDataRow(oDataColumn)
                    Exit For
                End If
            Next
            Exit For
        Next
        tmpdatatable.Rows.Clear()
        If (tmpstr = "enable") Then
            Return True
        ElseIf (tmpstr = "disable") Then
            Return False
        End If
    End Function
    ''' <summary>
    ''' Reads host_name and host_ip for deviceused from rvblestble in the same way, clearing rows
    ''' between the two fills so the second loop reads the host_ip row; either value stays empty
    ''' when absent.
    ''' </summary>
    Private Sub disp_routerhostdet()
        Dim strtempresult As String = "", hostname As String = "", ipaddress As String = ""
        Dim tmpinfo As OleDbDataAdapter
        Dim dvshowstringdata As New DataTable()
        Dim tmpdevname As String = ""
        tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'host_name' ", con)
        tmpinfo.Fill(dvshowstringdata)
        For Each oDataRow As DataRow In dvshowstringdata.Rows
            For Each oDataColumn As DataColumn In dvshowstringdata.Columns
                If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                    hostname = oDataRow(oDataColumn)
                    Exit For
                End If
            Next
            Exit For
        Next
        dvshowstringdata.Rows.Clear()
        tmpinfo = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'host_ip' ", con)
        tmpinfo.Fill(dvshowstringdata)
        For Each oDataRow As DataRow In dvshowstringdata.Rows
            For Each oDataColumn As DataColumn In dvshowstringdata.Columns
                If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                    ipaddress = oDataRow(oDataColumn)
                    Exit For
                End If
            Next
            Exit For
        Next
        strtempresult = "Host Name: " & hostname & vbNewLine & "Host Address : " & ipaddress
        buffer1 = strtempresult & vbNewLine
    End Sub
    ''' <summary>
    ''' Fixed text naming serial0, independent of the device.
    ''' </summary>
    Private Sub disp_routercompressdet()
        Dim strtempresult As String = ""
        strtempresult = "serial0" & vbNewLine & "Software compression enabled" & vbNewLine & "Uncompressed bytes xmt/rcv 14181/20567" & vbNewLine & "1 min avg ratio xmt/rcv 2.675/3.157" & vbNewLine & "5 min avg ratio xmt/rcv 2.125/2.671" & vbNewLine & "10 min avg ratio xmt/rcv 2.212/2.915"
        buffer1 = strtempresult & vbNewLine
    End Sub
    ''' <summary>
    ''' Shows the startup-config value stored for deviceused in rvblestble, or only a newline when
    ''' no row or column matches.
    ''' </summary>
    Private Sub disp_switch_startupconfig()
        Dim strtempresult As String = ""
        Dim tmpdatatable As New DataTable
        Dim rsttemp As OleDbDataAdapter
        rsttemp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
        rsttemp.Fill(tmpdatatable)
        For Each oDataRow As DataRow In tmpdatatable.Rows
            For Each oDataColumn As DataColumn In tmpdatatable.Columns
                If StrComp(oDataColumn.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strtempresult = oDataRow(oDataColumn)
                    Exit For
                End If
            Next
            Exit For
        Next
        buffer1 = strtempresult & vbNewLine
    End Sub

End Module
