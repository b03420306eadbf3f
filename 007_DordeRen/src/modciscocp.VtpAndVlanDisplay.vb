Imports System.Data.OleDb


Partial Module modciscocp

    '========================================================================================================================================
    'Function to fetch the Vtp mode of the device along with revision no. of database for the device       STARTS
    '========================================================================================================================================
    Private Function fetch_vtpmode(ByVal devname As String) As String
        'define data table to hold values fetched from relative vtp table
        Dim dt As New DataTable
        'temp variables to hold values fetched from query
        Dim tempstr As String = ""
        Dim tempreint As Integer
        'fetch from the table relative to the router vtp values including domain name password and revision no.

        Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'vtp_mode' ", con)
        'fill the data peice into the datatable
        relcmd.Fill(dt)
        'loop through the table thus formed to look for the relative values for particular device
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                ' The value is taken from the column named after the device. Every row is scanned,
                ' so with several vtp_mode rows the last one wins. Returns "" when no column
                ' matches. StrComp here follows Option Compare, while the port lookups use
                ' CompareMethod.Text.
                If StrComp(dc.ColumnName, devname) = 0 Then
                    tempstr = dr(dc)
                    Exit For
                End If
            Next
        Next
        Return tempstr
    End Function
    '========================================================================================================================================
    'Function to fetch the Vtp mode of the device along with revision no. of database for the device       ENDS
    '========================================================================================================================================

    '========================================================================================================================================
    'Function to fetch the Vtp password of the device along with revision no. of database for the device       STARTS
    '========================================================================================================================================
    Private Function fetch_vtppass(ByVal devname As String) As String
        'define data table to hold values fetched from relative vtp table
        Dim dt As New DataTable
        'temp variables to hold values fetched from query
        Dim tempstr As String = ""
        Dim tempreint As Integer
        'fetch from the table relative to the router vtp values including domain name password and revision no.
        Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'vtp_pass' ", con)
        'fill the data peice into the datatable
        relcmd.Fill(dt)
        'loop through the table thus formed to look for the relative values for particular device
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, devname) = 0 Then
                    tempstr = dr(dc)
                    Exit For
                End If
            Next
        Next
        Return tempstr
    End Function
    '========================================================================================================================================
    'Function to fetch the Vtp password of the device along with revision no. of database for the device       ENDS
    '========================================================================================================================================
    '========================================================================================================================================
    'Function to Display vtp status of the device along with revision no. of database for the device       STARTS
    '========================================================================================================================================
    Private Sub disp_switch_vtpstatus()
        Dim deviceindtemp As Integer
        Dim vlanno As Integer = 0
        Dim vtpmoderev As String
        deviceindtemp = functoret_switchdevind()
        vtpmoderev = findvtpmode(deviceused)
        ' The VLAN count depends on mode. A client counts all VLANs only when the domain/password
        ' check passes, otherwise 0. A server counts all VLANs when it passes and only its own
        ' ref_dev rows when it does not. Transparent always counts its own. Any other mode shows
        ' 0.
        If vtpmoderev = "client" Then
            If vtpdomainpassmodecheck() = True Then
                Dim vlancmd As New OleDbCommand("select count(vlan_num) from vlan_info", con)
                Dim vlandr As OleDbDataReader
                vlandr = vlancmd.ExecuteReader
                vlandr.Read()
                'store total no of vlans deinfed
                vlanno = vlandr(0)
                vlandr.Close()
            End If
        ElseIf vtpmoderev = "server" Then
            Dim vlandr As OleDbDataReader
            If vtpdomainpassmodecheck() = True Then
                Dim vlancmd As New OleDbCommand("select count(vlan_num) from vlan_info", con)
                vlandr = vlancmd.ExecuteReader
                vlandr.Read()
                'store total no of vlans deinfed
                vlanno = vlandr(0)
            Else

                Dim vlancmd As New OleDbCommand("select count(vlan_num) from vlan_info where ref_dev =" & deviceindtemp, con)
                vlandr = vlancmd.ExecuteReader
                vlandr.Read()
                'store total no of vlans deinfed
                vlanno = vlandr(0)
            End If
            vlandr.Close()
        ElseIf vtpmoderev = "transparent" Then
            Dim vlancmd As New OleDbCommand("select count(vlan_num) from vlan_info where ref_dev =" & deviceindtemp, con)
            Dim vlandr As OleDbDataReader
            vlandr = vlancmd.ExecuteReader
            vlandr.Read()
            'store total no of vlans deinfed
            vlanno = vlandr(0)
            vlandr.Close()
        End If

        Dim disp_vtpdomainname As String = fetch_vtpdomainname(deviceused)

        Dim disp_vtpprun As String = fetch_vtp_prun()
        ' Labels are padded to 32 characters so the colons line up: "VTP Version" is 11 + 21 and
        ' "Configuration Revision" is 22 + 10. conf_Rev is shown as already set; this sub does not
        ' compute it.
        buffer1 = "VTP Version" & Space(21) & ": 2" & vbCrLf & "Configuration Revision" & Space(10) & ": " & conf_Rev & vbCrLf & _
                  "Maximum VLANs supported locally" & Space(1) & ": 1005" & vbCrLf & "Number of existing VLANs" & Space(8) & ": " & vlanno & vbCrLf & _
                  "VTP Operating Mode" & Space(14) & ": " & vtpmoderev & vbCrLf & "VTP Domain Name" & Space(17) & ": " & disp_vtpdomainname & vbCrLf & _
                  "VTP Pruning Mode" & Space(16) & ": " & disp_vtpprun & vbCrLf & _
                  "VTP V2 Mode" & Space(21) & ": Disabled" & vbCrLf & _
                  "VTP Traps Generation" & Space(12) & ": Disabled" & vbCrLf & _
                  "MD5 digest" & Space(22) & ": <removed>" & vbCrLf & _
     "Configuration last modified by 0.0.0.0 at " & DateTime.Now.ToString("dd-MM-yy") & " " & DateTime.Now.ToString("HH:mm:ss") & vbCrLf

    End Sub
    ''' <summary>
    ''' Reads the pruning value for deviceused rather than a passed name. The last matching row
    ''' wins.
    ''' </summary>
    Private Function fetch_vtp_prun() As String
        'define data table to hold values fetched from relative vtp table
        Dim dt As New DataTable
        'temp variables to hold values fetched from query
        Dim tempstr As String = ""
        Dim tempreint As Integer
        'fetch from the table relative to the router vtp values including domain name password and revision no.
        Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'vtp_prun' ", con)
        'fill the data peice into the datatable
        relcmd.Fill(dt)
        'loop through the table thus formed to look for the relative values for particular device
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, deviceused) = 0 Then
                    tempstr = dr(dc)
                    Exit For
                End If
            Next

        Next
        Return tempstr
    End Function
    Private Function fetch_vtpdomainname(ByVal strdevname As String) As String
        'define data table to hold values fetched from relative vtp table
        Dim dt As New DataTable
        'temp variables to hold values fetched from query
        Dim tempstr As String = ""
        Dim tempreint As Integer
        'fetch from the table relative to the router vtp values including domain name password and revision no.
        Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'vtp_domain' ", con)
        'fill the data peice into the datatable
        relcmd.Fill(dt)
        'loop through the table thus formed to look for the relative values for particular device
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, strdevname) = 0 Then
                    tempstr = dr(dc)
                    Exit For
                End If
            Next
            ' Only the first row is examined here. The other vtp fetches keep scanning, so there
            ' the last matching row wins.
            Exit For
        Next
        Return tempstr
    End Function

    '========================================================================================================================================
    'Function to Display vtp status of the device along with revision no. of database for the device       ENDS
    '========================================================================================================================================
    '========================================================================================================================================
    'Function to Display vlan membership detail of the device along with revision no. of database for the device      STARTS
    '========================================================================================================================================
    Private Sub disp_switch_vlanmembershipdet()
        'declare variables 
        Dim formstring As String
        Dim tempstring As String
        Dim templeng As Integer
        Dim resstring As String
        Dim devindtemp As Integer = 0
        Dim porttemp As String
        ' Sixteen slots are declared, but only 0 to 11 are filled, one per port. A port with no
        ' row shows 0.
        Dim vlan_mem(15) As Integer
        Dim varindex As Integer
        Dim varfillindex As Integer
        Dim tempvar As Integer = 0
        Dim forlpindex As Integer
        Dim dt As New DataTable
        varfillindex = 0
        formstring = "Port      VLAN    Membership Type"
        resstring = formstring
        'form line 2 of interface myn detailed switchport information
        tempstring = "-------------------------------"
        resstring = resstring & vbCrLf & tempstring
        ' devindtemp advances once per port whether or not a row is found, so slot n-1 always
        ' belongs to fa0/n.
        For forlpindex = 1 To 12
            'define a tempvariable based upon the index

            porttemp = "FastEthernet0/" & forlpindex & "_vlan"
            Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'" & porttemp & "' ", con)
            'fill the data peice into the datatable
            relcmd.Fill(dt)
            'loop through the table thus formed to look for the entries for relative ports 
            For Each dr As DataRow In dt.Rows
                For Each dc As DataColumn In dt.Columns
                    If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        'exec an situation where multiple query will be required to find vlan no from vlan_info
                        'field : config varibale, config table 
                        'form the vlan member array
                        vlan_mem(devindtemp) = dr(dc)
                        Dim vlanqry As New OleDbCommand("select * from vlan_info where vlan_num = " & vlan_mem(devindtemp), con)
                        Dim vlanrd As OleDbDataReader
                        vlanrd = vlanqry.ExecuteReader
                        If vlanrd.HasRows Then
                            vlanrd.Read()
                            tempvar = vlanrd(0)
                            Dim tempstr As String = vlanrd(1)

                        End If
                        vlanrd.Close()

                        ' If the number read does not equal the vlan_num returned from vlan_info,
                        ' the port is shown in VLAN 1.
                        If vlan_mem(devindtemp) = Val(tempvar) Then
                            'change it to reperesent 
                            vlan_mem(devindtemp) = tempvar
                        Else
                            'this can be true based like faulty config files so making se toreperesent tint valueit shd be
                            ' having default vlan most possibly since best case scenario are covered and seem will be built uopn in best case scenario
                            ' ony
                            vlan_mem(devindtemp) = 1
                        End If
                        Exit For
                    End If
                Next
                ' Only the first row with this Config_Variable is examined, and any further rows
                ' are ignored.
                Exit For
            Next
            devindtemp = devindtemp + 1
            ' Fill appends to the reused table, so the rows must be cleared here. Otherwise the
            ' next port would read this port's row, since only the first row is ever examined.
            dt.Rows.Clear()
        Next
        'form the result string based upon the varibale
        For forlpindex = 1 To 12
            ' Example: port 3 in VLAN 20 gives "3", nine spaces, "20", eight spaces, "Static".
            tempstring = forlpindex & Space(10 - Len(CStr(forlpindex))) & vlan_mem(forlpindex - 1) & Space(10 - Len(CStr(vlan_mem(forlpindex - 1)))) & "Static"
            resstring = resstring & vbCrLf & tempstring
        Next
        formstring = resstring
        buffer1 = formstring & vbCrLf

    End Sub
    '========================================================================================================================================
    'Function to Display vlan membership detail of the device along with revision no. of database for the device      ENDS
    '========================================================================================================================================
    '========================================================================================================================================
    'Function to Display vlan detail of the device along with revision no. of database for the device              STARTS
    '========================================================================================================================================
    Private Sub disp_switch_vlandet()
        Dim vtpmoderev As String = ""
        Dim resstringtmp As String = ""
        Dim resstringser As String = ""
        Dim resstringcli As String = ""
        Dim tempstr As String = ""
        Dim tempstr1 As String = ""
        Dim strpassdisp As String = ""
        Dim deviceindtemp As Integer = functoret_switchdevind()
        'find vtp mode of the device
        vtpmoderev = findvtpmode(deviceused)
        'form initial part of string to be preocessed for display
        strpassdisp = disp_defvlandet(functoret_trunkmode())
        ' Only one of the three mode strings is filled; the other two stay "" and leave blank
        ' lines. An unrecognised mode shows only the default VLAN block.
        If vtpmoderev = "transparent" Then
            resstringtmp = functoret_vlantransmode(deviceindtemp)
        ElseIf vtpmoderev = "server" Then
            resstringser = functoret_vlanservmode(deviceindtemp)
        ElseIf vtpmoderev = "client" Then
            resstringcli = functoret_vlanclientmode(deviceindtemp)
        End If
        strpassdisp = strpassdisp & vbCrLf & resstringtmp & vbCrLf & _
                                  resstringser & vbCrLf & _
                                  resstringcli

        buffer1 = strpassdisp & vbCrLf
    End Sub
    ''' <summary>
    ''' Lists the VLANs whose ref_dev is this device, each followed by the ports assigned to it in
    ''' the variables table.
    ''' </summary>
    Private Function functoret_vlantransmode(ByVal dev_ind As Integer) As String
        Dim vlan_chk As New OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind, con)
        Dim rr As OleDbDataReader
        Dim vlanid As Integer
        Dim vlanname As String
        Dim tempst As String = ""
        Dim forlpindex As Integer = 0
        Dim varfillindex As Integer = 0
        Dim porttemp As String
        Dim dt As New DataTable
        Dim resstring As String = ""
        rr = vlan_chk.ExecuteReader

        'init memvariables 
        While rr.Read = True

            vlanid = rr(0)
            vlanname = rr(1)
            forlpindex = 1
            For forlpindex = 1 To 12
                'define a tempvariable based upon the index

                porttemp = "FastEthernet0/" & forlpindex & "_vlan"
                Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'" & porttemp & "' ", con)
                'fill the data peice into the datatable
                relcmd.Fill(dt)
                'loop through the table thus formed to look for the entries for relative ports 
                For Each dr As DataRow In dt.Rows
                    For Each dc As DataColumn In dt.Columns
                        If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            If CInt(dr(dc)) = vlanid Then
                                ' varfillindex counts this VLAN's ports: a line break goes before
                                ' the entry when the count is 5, 9, 13 and so on, which is the 6th,
                                ' 10th and 14th port listed.
                                If varfillindex Mod 4 = 1 And varfillindex > 4 Then
                                    ' Space(50) puts continued ports under the Ports column: 6 for
                                    ' the id, plus 36 for the name, plus "active  " (8) makes 50.
                                    tempst = tempst & "," & vbCrLf & Space(50) & "fa0/" & forlpindex
                                Else
                                    tempst = tempst & ",fa0/" & forlpindex
                                End If
                                varfillindex = varfillindex + 1
                            End If

                            Exit For
                        End If
                    Next
                    Exit For
                Next
                dt.Rows.Clear()
            Next
            If tempst <> "" Then
                ' Every entry starts with a comma, so dropping the first character removes the
                ' leading one. If the first entry was a wrapped one, its line break stays.
                tempst = Right(tempst, Len(tempst) - 1)
            End If
            ' The id is padded to 6 and the name to 36, reaching column 42 like the header "VLAN
            ' NAME    " plus Space(28). A name longer than 36 characters gives Space a negative
            ' count, which throws.
            resstring = resstring & vbCrLf & vlanid & Space(6 - Len(CStr(vlanid))) & vlanname & Space(36 - Len(vlanname)) & "active  " & tempst & vbCrLf
            resstring = resstring & vbCrLf
            tempst = ""
            varfillindex = 0
        End While
        rr.Close()


        Return resstring
    End Function
    ''' <summary>
    ''' Same as the transparent listing, and may also add other devices' VLANs.
    ''' </summary>
    Private Function functoret_vlanservmode(ByVal dev_ind As Integer) As String
        Dim vlan_chk As New OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind, con)
        Dim rr As OleDbDataReader
        Dim vlanid As Integer
        Dim vlanname As String
        Dim tempst As String = ""
        Dim forlpindex As Integer = 0
        Dim varfillindex As Integer = 0
        Dim porttemp As String
        Dim dt As New DataTable
        Dim resstring As String = ""
        rr = vlan_chk.ExecuteReader
        'init memvariables 
        While rr.Read = True
            vlanid = rr(0)
            vlanname = rr(1)
            forlpindex = 1
            For forlpindex = 1 To 12
                'define a tempvariable based upon the index

                porttemp = "FastEthernet0/" & forlpindex & "_vlan"
                Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'" & porttemp & "' ", con)
                'fill the data peice into the datatable
                relcmd.Fill(dt)
                'loop through the table thus formed to look for the entries for relative ports 
                For Each dr As DataRow In dt.Rows
                    For Each dc As DataColumn In dt.Columns
                        If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            If CInt(dr(dc)) = vlanid Then
                                ' Same wrapping and layout as functoret_vlantransmode.
                                If varfillindex Mod 4 = 1 And varfillindex > 4 Then
                                    tempst = tempst & "," & vbCrLf & Space(50) & "fa0/" & forlpindex
                                Else
                                    tempst = tempst & ",fa0/" & forlpindex
                                End If
                                varfillindex = varfillindex + 1
                            End If

                            Exit For
                        End If
                    Next
                    Exit For
                Next
                dt.Rows.Clear()
            Next
            If tempst <> "" Then
                tempst = Right(tempst, Len(tempst) - 1)

            End If
            resstring = resstring & vbCrLf & vlanid & Space(6 - Len(CStr(vlanid))) & vlanname & Space(36 - Len(vlanname)) & "active  " & tempst & vbCrLf
            tempst = ""
            varfillindex = 0
        End While
        rr.Close()

        If vtpdomainpassmodecheck() = True Then
            ' When the domain/password check passes, VLANs of every other device are appended too,
            ' without ports, since tempst is empty at this point.
            Dim vlan_chkvtp As New OleDbCommand("select * from vlan_info where ref_dev<>" & dev_ind, con)
            rr = vlan_chkvtp.ExecuteReader
            While rr.Read = True
                vlanid = rr(0)
                vlanname = rr(1)

                resstring = resstring & vbCrLf & vlanid & Space(6 - Len(CStr(vlanid))) & vlanname & Space(36 - Len(vlanname)) & "active  " & tempst & vbCrLf
                tempst = ""
            End While
        End If

        rr.Close()
        resstring = resstring & vbCrLf

        Return resstring
    End Function
    Private Function functoret_vlanclientmode(ByVal dev_ind As Integer) As String
        Dim vlanid As Integer
        Dim vlanname As String
        Dim tempst As String = ""
        Dim resstring As String = ""
        ' A client lists every VLAN in vlan_info, without ports, only when the domain/password
        ' check passes. Otherwise just a blank line is returned.
        If vtpdomainpassmodecheck() = True Then
            Dim vlan_chkvtp As New OleDbCommand("select * from vlan_info", con)
            Dim rr As OleDbDataReader
            rr = vlan_chkvtp.ExecuteReader
            While rr.Read = True
                vlanid = rr(0)
                vlanname = rr(1)
                resstring = resstring & vbCrLf & vlanid & Space(6 - Len(CStr(vlanid))) & vlanname & Space(36 - Len(vlanname)) & "active  " & tempst & vbCrLf
                tempst = ""
            End While
            rr.Close()
        End If

        resstring = resstring & vbCrLf

        Return resstring
    End Function
    Private Function disp_defvlandet(ByVal trmode() As String) As String
        Dim stringfinal As String
        Dim formstring As String = ""
        Dim forlpindex As Integer
        Dim indexarrindex As Integer = 0
        Dim dt As New DataTable
        'form line 1
        stringfinal = "VLAN  NAME    " & Space(28) & "Status  Ports"
        stringfinal = stringfinal & vbCrLf & "----------------------------------------------------------------------------------------------"
        For forlpindex = 1 To 12
            int_port = "FastEthernet0/" & forlpindex & "_vlan"
            Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'" & int_port & "' ", con)
            'fill the data peice into the datatable
            relcmd.Fill(dt)
            'loop through the table thus formed to look for the relative values for particular device
            For Each dr As DataRow In dt.Rows
                For Each dc As DataColumn In dt.Columns
                    If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' A port is listed under VLAN 1 only if its vlan value is 1 and its trunk
                        ' opmode is not "trunk". trmode is indexed by port minus one, so
                        ' indexarrindex must advance for every port even when no row is found.
                        If dr(dc) = 1 And trmode(indexarrindex) <> "trunk" Then
                            ' form variable of string
                            If forlpindex Mod 4 = 1 And forlpindex > 4 Then
                                formstring = formstring & "," & vbCrLf & Space(50) & "fa0/" & forlpindex
                            Else
                                formstring = formstring & ",fa0/" & forlpindex
                            End If

                        End If
                        Exit For
                    End If
                Next
                Exit For
            Next
            indexarrindex = indexarrindex + 1

            dt.Rows.Clear()
        Next
        If formstring <> "" Then
            formstring = Right(formstring, Len(formstring) - 1)
        End If
        ' "1     default " is 14 characters, and with Space(28) it reaches column 42 like the
        ' header.
        stringfinal = stringfinal & vbCrLf & "1     default " & Space(28) & "active  " & formstring & vbCrLf
        stringfinal = stringfinal & vbCrLf
        Return stringfinal
    End Function
    Private Function functoret_trunkmode() As String()
        Dim forlpindex As Integer = 0
        Dim tempvariable As String = ""
        Dim dt As New DataTable
        ' Indexes 0 to 11 map to ports 1 to 12. A port with no row stays Nothing, which VB string
        ' comparison treats as "", so it never counts as "trunk".
        Dim trunkstring(11) As String
        Dim trunkstringindex As Integer = 0
        For forlpindex = 1 To 12
            tempvariable = "FastEthernet0/" & forlpindex & "_trunk_opmode"
            Dim relcmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = " & "'" & tempvariable & "' ", con)
            'fill the data peice into the datatable
            relcmd.Fill(dt)
            'loop through the table thus formed to look for the relative values for particular device
            For Each dr As DataRow In dt.Rows
                For Each dc As DataColumn In dt.Columns
                    If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        trunkstring(trunkstringindex) = dr(dc)
                        Exit For
                    End If
                Next
                Exit For
            Next
            trunkstringindex = trunkstringindex + 1
            dt.Rows.Clear()
        Next
        Return trunkstring
    End Function
    Private Function functoret_switchdevind() As Integer
        Dim returnstr As Integer
        Dim switchindfinder As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ' OleDb binds ? parameters by position, not by name. Nothing is passed as "" so the
        ' parameter always has a value.
        switchindfinder.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim st As OleDbDataReader
        st = switchindfinder.ExecuteReader
        'if not have any deteail live operation would be required
        If st.HasRows Then
            st.Read()
            returnstr = st(0)
            'else perform drect operation for the same
        Else
            ' Fallback lookup: the first column of the matching device row is used. If neither
            ' lookup finds the device, 0 is returned.
            Dim devinfofinder As New OleDbCommand("select * from device where Device_Name = ?", con)
            devinfofinder.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            st.Close()
            st = devinfofinder.ExecuteReader
            If st.HasRows Then
                st.Read()
                returnstr = st(0)
            End If
        End If
        st.Close()
        Return returnstr
    End Function
    '========================================================================================================================================
    'Function to Display vlan detail of the device along with revision no. of database for the device              ENDS
    '========================================================================================================================================
    '========================================================================================================================================
    'Function to Display mac-address-table detail of the device along with revision no. of database for the device      STARTS
    '========================================================================================================================================
    Private Sub disp_switch_macaddtbldet()
        Dim fw As Integer = FreeFile()
        Dim vlanid As Integer
        Dim macaddr As String
        Dim macport As String
        Dim typeadd As String
        Dim formstring As String
        Dim tempstring As String
        Dim remember_total As Integer
        'form line 1
        formstring = "MAC Address Table"
        'form line 2 of interface myn detailed switchport information
        tempstring = "-----------------------------------------"
        formstring = formstring & vbCrLf & tempstring
        tempstring = "Vlan    Mac Address       Type    Ports"
        formstring = formstring & vbCrLf & tempstring
        tempstring = "-----------------------------------------"
        formstring = formstring & vbCrLf & tempstring
        Dim mac_inst_chk As New OleDbCommand("select * from mac_addr", con)
        Dim mac_inst_chk_r As OleDbDataReader
        mac_inst_chk_r = mac_inst_chk.ExecuteReader
        While mac_inst_chk_r.Read
            vlanid = mac_inst_chk_r(0)
            macaddr = mac_inst_chk_r(1)
            typeadd = mac_inst_chk_r(2)
            macport = mac_inst_chk_r(3)
            ' Columns are read by position as vlan, address, type and port. Widths 8, 18 and 8
            ' match the header "Vlan    Mac Address       Type    Ports".
            tempstring = vlanid & Space(8 - Len(CStr(vlanid))) & macaddr & Space(18 - Len(macaddr)) & typeadd & Space(8 - Len(typeadd)) & macport
            formstring = formstring & vbCrLf & tempstring
        End While
        mac_inst_chk_r.Close()
        ' The total comes from a separate count query, not from the rows printed above.
        Dim mac_inst_chk_tot As New OleDbCommand("select count(mac_addr) from mac_addr", con)
        mac_inst_chk_r = mac_inst_chk_tot.ExecuteReader
        mac_inst_chk_r.Read()
        remember_total = mac_inst_chk_r(0)
        mac_inst_chk_r.Close()
        tempstring = "Total Mac Addresses for this criterion:" & remember_total
        formstring = formstring & vbCrLf & tempstring
        buffer1 = formstring & vbCrLf

    End Sub
End Module
