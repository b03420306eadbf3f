' Builds the text of a simulated switch's VTP status, per-port VLAN membership and VLAN listing
' displays, and each display routine leaves its finished text in the shared buffer1. Per-device
' settings come from the configuration table named by rvblestble, where each Config_Variable row
' holds one setting and each device has its own column, matched against a device name that is
' usually the shared deviceused. VLAN rows come from vlan_info and are filtered by ref_dev to the
' index that functoret_switchdevind returns. The display routines choose a row builder from the
' VTP mode string that findvtpmode returns. The port-scanning builders read the twelve
' FastEthernet0/N_vlan settings to find which ports belong to each VLAN.
Imports System.Data.OleDb
Partial Module modcon

    ''' <summary>
    ''' Returns the 'vtp_mode' value from the column whose name equals devname exactly (StrComp's
    ''' default binary compare, so case must match), or an empty string when no column matches. The
    ''' GoTo leaves only the column loop, so when several rows match, the value from the last row is
    ''' returned.
    ''' </summary>
    Private Function fetch_vtpmode(ByVal devname As String) As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        da.Fill(dt)
        Dim recmd As String = ""
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, devname) = 0 Then
                    recmd = dr.Item(dc)
                    GoTo found1
                End If
            Next
found1:
        Next
        Return recmd
    End Function

    ''' <summary>
    ''' Uses the same lookup as fetch_vtpmode for the 'vtp_pass' setting: the column name must match
    ''' exactly, the last matching row wins, and the result is an empty string when nothing matches.
    ''' </summary>
    Private Function fetch_vtppass(ByVal devname As String) As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_pass' ", con)
        da.Fill(dt)
        Dim recmd As String = ""
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, devname) = 0 Then
                    recmd = dr.Item(dc)
                    GoTo found1
                End If
            Next
found1:
        Next
        Return recmd
    End Function

    ''' <summary>
    ''' Fills buffer1 with a VTP status report. The VLAN count depends on the mode. In client mode
    ''' it counts every vlan_info row if vtpdomainpassmodecheck passes and reports 0 if it fails. In
    ''' server mode it counts every row if the check passes, and only this switch's ref_dev rows if
    ''' it fails. In transparent mode it always counts this switch's rows. Any other mode string
    ''' reports 0.
    ''' </summary>
    Private Sub disp_switch_vtpstatus()
        Dim inddev, vlannum As Integer
        Dim vtpmode As String
        Dim rs As OleDbDataReader
        inddev = 0
        vlannum = 0
        inddev = functoret_switchdevind()
        vtpmode = findvtpmode(deviceused)
        If vtpmode = "client" Then
            If vtpdomainpassmodecheck() Then
                Dim cmd As New OleDbCommand("select count(vlan_num) from vlan_info", con)
                rs = cmd.ExecuteReader
                rs.Read()
                vlannum = rs(0)
                rs.Close()
            End If
        ElseIf vtpmode = "server" Then
            If vtpdomainpassmodecheck() Then
                Dim cmd As New OleDbCommand("select count(vlan_num) from vlan_info", con)
                rs = cmd.ExecuteReader
                rs.Read()
                vlannum = rs(0)
            Else
                Dim cmd As New OleDbCommand("select count(vlan_num) from vlan_info where ref_dev =" & inddev, con)
                rs = cmd.ExecuteReader
                rs.Read()
                vlannum = rs(0)
            End If
            ' Closes the reader opened by whichever server branch ran.
            rs.Close()
        ElseIf vtpmode = "transparent" Then
            Dim cmd As New OleDbCommand("select count(vlan_num) from vlan_info where ref_dev =" & inddev, con)
            rs = cmd.ExecuteReader
            rs.Read()
            vlannum = rs(0)
            rs.Close()
        End If
        Dim vtpdomain, vtprunval As String
        vtpdomain = fetch_vtpdomainname(deviceused)
        vtprunval = fetch_vtp_prun()
        ' Each label is padded so that its colon falls in column 33. For example, 'VTP Version' is
        ' 11 characters plus 21 spaces, and 'Maximum VLANs supported locally' is 31 plus 1, so
        ' both reach 32. Version, VLAN limit, V2, traps and digest are fixed text, and the
        ' timestamp is the current local time.
        buffer1 = "VTP Version" + Space(21) & ": 2" & vbCrLf & _
                    "Configuration Revision" & Space(10) & ": " & conf_Rev & vbCrLf & _
                    "Maximum VLANs supported locally" & Space(1) & ": 1005" & vbCrLf & _
                    "Number of existing VLANs" & Space(8) & ": " & vlannum & vbCrLf & _
                    "VTP Operating Mode" & Space(14) & ": " & vtpmode & vbCrLf _
                    & "VTP Domain Name" & Space(17) & ": " & vtpdomain & vbCrLf & _
                    "VTP Pruning Mode" & Space(16) & ": " & vtprunval & vbCrLf _
                    & "VTP V2 Mode" & Space(21) & ": " & "Disabled" & vbCrLf _
                    & "VTP Traps Generation" & Space(12) & ": " & "Disabled" & vbCrLf _
                    & "MD5 digest" & Space(22) & ": " & "<removed>" & vbCrLf _
                    & "Configuration last modified by 0.0.0.0 at " & Date.Now.ToString("dd-MM-yy") & " " & Date.Now.ToString("HH:mm:ss") & vbCrLf

    End Sub
    ''' <summary>
    ''' Reads the 'vtp_prun' setting for the shared deviceused, not for a parameter. It uses the
    ''' same exact-case lookup where the last matching row wins, and returns an empty string when no
    ''' column matches.
    ''' </summary>
    Private Function fetch_vtp_prun() As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_prun' ", con)
        da.Fill(dt)
        Dim recmd As String = ""
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, deviceused) = 0 Then
                    recmd = dr.Item(dc)
                    GoTo found1
                End If
            Next
found1:
        Next
        Return recmd
    End Function
    ''' <summary>
    ''' Reads the 'vtp_domain' setting for strdevname. Here both GoTo statements jump past the row
    ''' loop, so only the first returned row is examined, and either a match or a miss in that row
    ''' ends the search.
    ''' </summary>
    Private Function fetch_vtpdomainname(ByVal strdevname As String) As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'vtp_domain' ", con)
        da.Fill(dt)
        Dim recmd As String = ""
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, strdevname) = 0 Then
                    recmd = dr.Item(dc)
                    GoTo found1

                End If
            Next
            GoTo found1
        Next
found1:
        Return recmd

    End Function
    ''' <summary>
    ''' Fills buffer1 with a port, VLAN and membership table for ports 1 to 12. A port's stored VLAN
    ''' is kept only if vlan_info has a row whose first column equals it; otherwise the port is
    ''' shown in VLAN 1. A port with no matching device column keeps the array default of 0.
    ''' </summary>
    Private Sub disp_switch_vlanmembershipdet()
        Dim portnumstr, changstr As String
        Dim portnum As Integer = 0
        Dim vtpmode, vtppass As String
        ' Slot portnum holds port portnum+1, and only slots 0 to 11 are filled.
        Dim vlanmembershiparr(15) As Integer
        Dim cntr, defvlannum, strcmp, vlannum As Integer
        Dim dt_disp As New DataTable
        vlannum = 0
        defvlannum = 0
        strcmp = 0
        changstr = "Port      VLAN    Membership Type"
        portnumstr = changstr
        changstr = "-------------------------------"
        portnumstr = portnumstr & vbCrLf & changstr


        For cntr = 1 To 12
            vtpmode = "FastEthernet0/" & cntr & "_vlan"
            Dim da As OleDbDataAdapter
            da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & vtpmode & "' ", con)
            da.Fill(dt_disp)
            For Each dr As DataRow In dt_disp.Rows
                For Each dc As DataColumn In dt_disp.Columns
                    ' Unlike the fetchers above, the device column is matched case-insensitively
                    ' here.
                    If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        vlanmembershiparr(portnum) = dr.Item(dc)
                        Dim cmd As New OleDbCommand("select * from vlan_info where vlan_num = " & vlanmembershiparr(portnum), con)
                        Dim rs As OleDbDataReader
                        rs = cmd.ExecuteReader
                        If rs.HasRows Then
                            rs.Read()
                            defvlannum = rs(0)
                            vtppass = rs(1)
                        End If
                        rs.Close()
                        ' defvlannum is not reset for each port. When vlan_info has no row for
                        ' this VLAN, the comparison uses a number found for an earlier port (or
                        ' 0), so for example a stored 30 compared with an earlier 10 turns into 1.
                        If vlanmembershiparr(portnum) = Val(defvlannum) Then
                            vlanmembershiparr(portnum) = defvlannum
                        Else
                            vlanmembershiparr(portnum) = 1
                        End If
                        GoTo found1
                    End If
                Next
                ' This jump stops the search after the first returned row, whether or not it
                ' matched.
                GoTo found1
            Next
found1:
            ' portnum advances for every port, matched or not, which keeps the array slot aligned
            ' with the port number.
            portnum = portnum + 1
            ' The rows are cleared but the columns are kept, so the next Fill into this table does
            ' not add to the previous port's rows.
            dt_disp.Rows.Clear()
        Next
        For cntr = 1 To 12
            ' Pads both the port and the VLAN to 10 characters. For example, port 3 in VLAN 20
            ' becomes '3' plus 9 spaces, then '20' plus 8 spaces, then 'Static'. Every port is
            ' listed as Static.
            changstr = cntr & Space(10 - Len(CStr(cntr))) & vlanmembershiparr(cntr - 1) & Space(10 - Len(CStr(vlanmembershiparr(cntr - 1)))) & "Static"
            portnumstr = portnumstr & vbCrLf & changstr
        Next
        buffer1 = portnumstr & vbCrLf
    End Sub
    ''' <summary>
    ''' Fills buffer1 with the default VLAN text from disp_defvlandet, followed by this switch's
    ''' full VLAN listing from the builder that matches its VTP mode. All three mode strings are
    ''' always joined, so the two unused ones leave empty lines.
    ''' </summary>
    Private Sub disp_switch_vlandet()
        Dim vtpmode, tmstr, serstr, cltstr, trunkstr As String
        Dim strarr(11), vlannumstr As String
        Dim strdevind As Integer
        strdevind = 0
        vlannumstr = ""
        vtpmode = ""
        tmstr = ""
        serstr = ""
        cltstr = ""
        trunkstr = ""
        strdevind = functoret_switchdevind()
        vtpmode = findvtpmode(deviceused)

        vlannumstr = disp_defvlandet(functoret_trunkmode())
        If vtpmode = "transparent" Then
            tmstr = functoret_vlantransmode(strdevind)
        ElseIf vtpmode = "server" Then
            serstr = functoret_vlanservmode(strdevind)
        ElseIf vtpmode = "client" Then
            cltstr = functoret_vlanclientmode(strdevind)
        End If
        vlannumstr = vlannumstr & vbCrLf & tmstr & vbCrLf & serstr & vbCrLf & cltstr
        buffer1 = vlannumstr & vbCrLf
    End Sub
    ''' <summary>
    ''' Single-VLAN version of disp_switch_vlandet. It writes its own column header and passes
    ''' int_vlannum to the mode builder, which limits the rows to that VLAN number.
    ''' </summary>
    Private Sub disp_switch_vlandet1(ByVal int_vlannum As Integer)
        Dim vtpmode, tmstr, serstr, cltstr, vlannumstr As String
        Dim strdevind As Integer
        strdevind = 0
        vlannumstr = ""
        vtpmode = ""
        tmstr = ""
        serstr = ""
        cltstr = ""
        strdevind = functoret_switchdevind()
        vtpmode = findvtpmode(deviceused)
        ' The header is 14 characters plus 28 spaces, 42 in all. This equals the 6-character
        ' number column plus the 36-character name column that the row builders write, so 'Status'
        ' lines up above 'active'.
        vlannumstr = "VLAN  NAME    " & Space(28) & "Status  Ports"
        vlannumstr = vlannumstr & vbCrLf & "----------------------------------------------------------------------------------------------"
        If vtpmode = "transparent" Then
            tmstr = functoret_vlantransmode1(strdevind, int_vlannum)
        ElseIf vtpmode = "server" Then
            serstr = functoret_vlanservmode1(strdevind, int_vlannum)
        ElseIf vtpmode = "client" Then
            cltstr = functoret_vlanclientmode1(strdevind, int_vlannum)
        End If
        vlannumstr = vlannumstr & vbCrLf & tmstr & vbCrLf & serstr & vbCrLf & cltstr
        buffer1 = vlannumstr & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the listing row for VLAN int_vlannum on switch dev_ind, or returns an empty string
    ''' when vlan_info has no such row. Only the first matching row is used. Its ports are found by
    ''' comparing each FastEthernet0/1-12 setting for deviceused with the VLAN number.
    ''' </summary>
    Private Function functoret_vlantransmode1(ByVal dev_ind As Integer, ByVal int_vlannum As Integer) As String
        Dim portnum, vlannum, cntr, portcntr As Integer
        Dim portnumstr, vlanname As String
        Dim strvlan As String = ""
        Dim defvlannum As Integer = 0
        Dim changstr As String
        Dim vtpmode() As String
        Dim dt As New DataTable
        Dim vlanstr As String = ""
        Dim cmd As New OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind & " and vlan_num=" & int_vlannum, con)
        Dim rs As OleDbDataReader
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            vlannum = rs(0)
            vlanname = rs(1)
            ' A name of 'UA' is replaced by 'VLAN' plus the number zero-padded to four digits. The
            ' loop runs from the digit count up to 3, so VLAN 5 gets three zeros and becomes
            ' VLAN0005, while a four-digit number gets none.
            If vlanname = "UA" Then
                vlanname = vlannum
                defvlannum = Len(vlanname)
                For cntr = defvlannum To 3
                    vlanname = "0" & vlanname
                Next
                vlanname = "VLAN" & vlanname
            End If
            defvlannum = 1
            Do While (defvlannum <= 12)
                portnumstr = "FastEthernet0/" & defvlannum & "_vlan"
                Dim da As OleDbDataAdapter
                da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & portnumstr & "' ", con)
                da.Fill(dt)
                For Each dr As DataRow In dt.Rows
                    For Each dc As DataColumn In dt.Columns
                        If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            If CInt(dr.Item(dc)) = vlannum Then
                                ' portcntr counts the ports already listed and starts at 0. When
                                ' it is 5, 9, 13 and so on, the next port starts a new line
                                ' indented 50 spaces. That indent is where the port list begins
                                ' after the 6, 36 and 8-character columns, so wrapped ports stay
                                ' aligned.
                                If portcntr Mod 4 = 1 And portcntr > 4 Then
                                    strvlan = strvlan & "," & vbCrLf & Space(50) & "fa0/" & defvlannum
                                Else
                                    strvlan = strvlan & "," & "fa0/" & defvlannum
                                End If
                                portcntr += 1
                            End If
                            ' Both jumps end the search for this port after its first returned
                            ' row.
                            GoTo found1
                        End If
                    Next
                    GoTo found1
                Next
found1:
                dt.Rows.Clear()
                defvlannum += 1
            Loop
            If strvlan <> "" Then
                ' Removes the leading comma that comes from every entry being appended with one;
                ' for example ',fa0/1,fa0/3' becomes 'fa0/1,fa0/3'.
                strvlan = Right(strvlan, Len(strvlan) - 1)
            End If
            vlanstr = vlanstr & vbCrLf & vlannum & Space(6 - Len(CStr(vlannum))) & vlanname & Space(36 - Len(vlanname)) & "active  " & strvlan & vbCrLf
            vlanstr = vlanstr & vbCrLf
        End If
        rs.Close()
        Return vlanstr
    End Function
    ''' <summary>
    ''' Server-mode twin of functoret_vlantransmode1, with the same lookup, renaming and port
    ''' formatting. The difference is that the trailing blank line is added even when the VLAN is
    ''' not found, so the result is never empty.
    ''' </summary>
    Private Function functoret_vlanservmode1(ByVal dev_ind As Integer, ByVal int_vlannum As Integer) As String
        Dim portnum, vlannum, cntr, portcntr As Integer
        Dim portnumstr, vlanname As String
        Dim strvlan As String = ""
        Dim defvlannum As Integer = 0
        Dim changstr As String
        Dim vtpmode() As String
        Dim dt As New DataTable
        Dim vlanstr As String = ""
        Dim cmd As New OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind & " and vlan_num=" & int_vlannum, con)
        Dim rs As OleDbDataReader
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            vlannum = rs(0)
            vlanname = rs(1)
            If vlanname = "UA" Then
                vlanname = vlannum
                defvlannum = Len(vlanname)
                For cntr = defvlannum To 3
                    vlanname = "0" & vlanname
                Next
                vlanname = "VLAN" & vlanname
            End If
            defvlannum = 1
            Do While (defvlannum <= 12)
                portnumstr = "FastEthernet0/" & defvlannum & "_vlan"
                Dim da As OleDbDataAdapter
                da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & portnumstr & "' ", con)
                da.Fill(dt)
                For Each dr As DataRow In dt.Rows
                    For Each dc As DataColumn In dt.Columns
                        If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            If CInt(dr.Item(dc)) = vlannum Then
                                If portcntr Mod 4 = 1 And portcntr > 4 Then
                                    strvlan = strvlan & "," & vbCrLf & Space(50) & "fa0/" & defvlannum
                                Else
                                    strvlan = strvlan & "," & "fa0/" & defvlannum
                                End If
                                portcntr += 1
                            End If
                            GoTo found1
                        End If
                    Next
                    GoTo found1
                Next
found1:
                dt.Rows.Clear()
                defvlannum += 1
            Loop
            If strvlan <> "" Then
                strvlan = Right(strvlan, Len(strvlan) - 1)
            End If
            vlanstr = vlanstr & vbCrLf & vlannum & Space(6 - Len(CStr(vlannum))) & vlanname & Space(36 - Len(vlanname)) & "active  " & strvlan & vbCrLf
            strvlan = ""
        End If
        rs.Close()
        vlanstr &= vbCrLf
        Return vlanstr
    End Function
    ''' <summary>
    ''' Client-mode row builder. It lists each vlan_info row for dev_ind with this VLAN number, but
    ''' it never reads the port settings, so the Ports column stays empty.
    ''' </summary>
    Private Function functoret_vlanclientmode1(ByVal dev_ind As Integer, ByVal int_vlannum As Integer) As String
        Dim vlannum As Integer
        Dim vlanname As String
        Dim defvlannum As Integer = 0
        Dim changstr As String
        Dim vlanstr As String = ""
        Dim strvlan As String = ""

        Dim cmd As New OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind & " and vlan_num=" & int_vlannum, con)
        Dim rs As OleDbDataReader
        rs = cmd.ExecuteReader
        Do While rs.Read()
            vlannum = rs(0)
            vlanname = rs(1)
            If vlanname = "UA" Then
                vlanname = vlannum
                ' Uses the same four-digit zero padding as the other builders; for example, 12
                ' becomes VLAN0012.
                For cntr As Integer = Len(vlanname) To 3
                    vlanname = "0" & vlanname
                Next
                vlanname = "VLAN" & vlanname
            End If
            vlanstr = vlanstr & vbCrLf & vlannum & Space(6 - Len(CStr(vlannum))) & vlanname & Space(36 - Len(vlanname)) & "active  " & strvlan & vbCrLf
            strvlan = ""
        Loop
        rs.Close()
        vlanstr = vlanstr & vbCrLf
        Return vlanstr
    End Function
    ''' <summary>
    ''' Transparent-mode listing of every VLAN row for dev_ind, each followed by a blank line, with
    ''' the same 'UA' renaming. The twelve port settings are read again from the configuration table
    ''' for each VLAN row.
    ''' </summary>
    Private Function functoret_vlantransmode(ByVal dev_ind As Integer) As String
        Dim portnum, vlannum, cntr, portcntr As Integer
        Dim portnumstr, vlanname As String
        Dim strvlan As String = ""
        Dim defvlannum As Integer = 0
        Dim changstr As String
        Dim vtpmode() As String
        Dim dt As New DataTable
        Dim vlanstr As String = ""

        Dim cmd As New OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind, con)
        Dim rs As OleDbDataReader
        rs = cmd.ExecuteReader
        Do While rs.Read()
            vlannum = rs(0)
            vlanname = rs(1)
            If vlanname = "UA" Then
                vlanname = vlannum
                defvlannum = Len(vlanname)
                For cntr = defvlannum To 3
                    vlanname = "0" & vlanname
                Next
                vlanname = "VLAN" & vlanname
            End If
            defvlannum = 1
            ' For this VLAN, every port whose stored VLAN for deviceused equals the VLAN number is
            ' added to the list. Only the first returned row for each port is checked.
            Do While (defvlannum <= 12)
                portnumstr = "FastEthernet0/" & defvlannum & "_vlan"
                Dim da As OleDbDataAdapter
                da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & portnumstr & "' ", con)
                da.Fill(dt)
                For Each dr As DataRow In dt.Rows
                    For Each dc As DataColumn In dt.Columns
                        If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            If CInt(dr.Item(dc)) = vlannum Then
                                If portcntr Mod 4 = 1 And portcntr > 4 Then
                                    strvlan = strvlan & "," & vbCrLf & Space(50) & "fa0/" & defvlannum
                                Else
                                    strvlan = strvlan & "," & "fa0/" & defvlannum
                                End If
                                portcntr += 1
                            End If
                            GoTo found1
                        End If
                    Next
                    GoTo found1
                Next
found1:
                ' Clearing the rows before the next port's Fill keeps the earlier port's row from
                ' being matched again.
                dt.Rows.Clear()
                defvlannum += 1
            Loop
            If strvlan <> "" Then
                strvlan = Right(strvlan, Len(strvlan) - 1)
            End If
            vlanstr = vlanstr & vbCrLf & vlannum & Space(6 - Len(CStr(vlannum))) & vlanname & Space(36 - Len(vlanname)) & "active  " & strvlan & vbCrLf
            vlanstr = vlanstr & vbCrLf
            ' Clears the port list and port count so the next VLAN row starts empty.
            strvlan = ""
            portcntr = 0

        Loop
        rs.Close()
        Return vlanstr
    End Function
End Module
