' Builds the text of simulated router show commands: IPsec transform sets, ISAKMP policy and keys,
' HSRP detail and brief views, CEF and MPLS forwarding tables, TACACS settings and privilege
' level. Every Sub here turns the shared deviceused name into a device number, queries tables over
' the shared OleDb connection con, and leaves its formatted text plus a trailing line break in the
' shared buffer1. The HSRP views rely on helpers that find peers in the same standby group and
' choose Active or Standby by priority, then by IP. The CEF and MPLS views reset the shared arrays
' stripaddarr and deviceinfoarr before the per-neighbor helpers append prefixes to stripaddarr.
Imports System.Data.OleDb
Partial Module modcon

    ''' <summary>
    ''' Reads every transform-set row of the device. Column 1 is the set name, and columns 2 and 3
    ''' go between the braces. Each row adds two lines, the second a fixed tunnel text. With no
    ''' rows, buffer1 is only a line break.
    ''' </summary>
    Private Sub proctodisp_tranformset_info()
        Dim strline As String = ""
        Dim intdevno As Integer
        Dim cmdper As OleDbCommand
        Dim rdr123 As OleDbDataReader
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdper = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & intdevno, con)
        rdr123 = cmdper.ExecuteReader()
        While rdr123.Read()
            strline = strline & "Transform Set " & rdr123(1) & ": { " & rdr123(2) & " " & rdr123(3) & " }" & vbCrLf & "will negotiate = Tunnel , }" & vbCrLf
        End While
        rdr123.Close()
        buffer1 = strline & vbCrLf
    End Sub
    ''' <summary>
    ''' Uses only the first tbl_vpninfo row of the device. Columns 1 to 6 are priority,
    ''' authentication method, encryption, hash, Diffie-Hellman group and lifetime. With no row,
    ''' strline stays empty and buffer1 is just a line break.
    ''' </summary>
    Private Sub procto_display_cryptoisakmp_policydet()

        Dim intdevno As Integer
        Dim cmdper As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim intpriority, intlifetime As Integer
        Dim strauthmethod, strencry, strhash, streconengrp As String
        Dim strline As String = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdper = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevno, con)
        rdr123 = cmdper.ExecuteReader()
        If rdr123.HasRows() Then
            rdr123.Read()
            intpriority = rdr123(1)
            strauthmethod = rdr123(2)
            strencry = rdr123(3)
            strhash = rdr123(4)
            ' An empty hash or the "UA" marker is shown as SHA-1.
            If strhash = "" Or strhash = "UA" Then
                strhash = "SHA-1"
            End If
            streconengrp = rdr123(5)
            intlifetime = rdr123(6)
            ' A stored lifetime of 0 is shown as 86400 seconds.
            If intlifetime = 0 Then
                intlifetime = 86400
            End If
            ' Only the group codes "1", "2" and "5" get a label with a bit size. Any other value
            ' is printed exactly as stored.
            If streconengrp = "1" Then
                streconengrp = "# 1 (768 bits)"
            ElseIf streconengrp = "2" Then
                streconengrp = "# 2 (1024 bits)"
            ElseIf streconengrp = "5" Then
                streconengrp = "# 5 (1536 bits)"
            End If
            strline = "Protection suite of priority " & intpriority & vbCrLf & vbCrLf & Space(5) & "encryption algorithm  : " & strencry & vbCrLf & Space(5) & "hash algorithm        : " & strhash & vbCrLf & Space(5) & "authentication method : " & strauthmethod & vbCrLf & Space(5) & "Diffie-Hellman group  : " & streconengrp & vbCrLf & Space(5) & "lifetime              : " & intlifetime & " seconds, no volume limit"
        End If
        rdr123.Close()
        buffer1 = strline & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads the same first tbl_vpninfo row as the policy view, using column 7 for the address and
    ''' column 8 for the key. The key is padded to 20 characters before the address. A key longer
    ''' than 20 characters would give Space a negative count.
    ''' </summary>
    Private Sub procto_display_cryptoisakmp_keydet()

        Dim intdevno As Integer
        Dim cmdper As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim strline As String = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdper = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevno, con)
        rdr123 = cmdper.ExecuteReader()
        If rdr123.HasRows() Then
            rdr123.Read()
            Dim strip As String = rdr123(7)
            Dim strkeycode As String = rdr123(8)
            strline = "Hostname/Address    Preshared Key" & vbCrLf & strkeycode & Space(20 - Len(strkeycode)) & strip
        End If
        rdr123.Close()

        buffer1 = strline & vbCrLf
    End Sub
    ''' <summary>
    ''' Writes one detail block for each HSRP row of the device. Rows with group 0 or virtual IP
    ''' "UA" are left out. Columns are 1 virtual IP, 2 priority, 3 group, 4 preempt flag, 6
    ''' interface and 7 virtual MAC. The state comes from hsrp_routerstate, which compares this row
    ''' against rows of other devices in the same group.
    ''' </summary>
    Private Sub procto_displayhsrpstandby()
        Dim intdevno As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmdhsrp As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim strvip, strips, strstate, strmac As String
        Dim intprio, intgrp, intagrp As Integer
        Dim blnpreempt As Boolean
        Dim strpreempt As String = ""
        Dim strop As String = ""
        Dim strips1, strremotes1st As String
        Dim strlocalstates1pr As String = ""
        Dim stralocals1st As String = ""
        Dim strint As String = ""

        cmdhsrp = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & intdevno, con)
        rdr123 = cmdhsrp.ExecuteReader

        If rdr123.HasRows Then

            While rdr123.Read
                strvip = rdr123(1)
                strips = rdr123(6)
                strint = strips
                ' strips keeps the stored interface name, which the IP lookup needs. strint holds
                ' the form returned by functocheck_waninterfaces and is used only for display.
                strint = functocheck_waninterfaces(strint)

                intprio = rdr123(2)
                ' A stored priority of 0 means the default of 100. hsrp_routerstate applies the
                ' same default to peers, so ties compare correctly.
                If intprio = 0 Then
                    intprio = 100
                End If
                blnpreempt = rdr123(4)
                If blnpreempt = True Then
                    strpreempt = "Preemption enabled"
                ElseIf blnpreempt = False Then
                    strpreempt = "Preemption disabled"

                End If
                intgrp = rdr123(3)
                intagrp = rdr123(5)
                strmac = rdr123(7)
                ' Three steps run in order: the local IP on this interface, then the first peer's
                ' IP in the group, then the state. The local IP is what breaks priority ties.
                strips1 = function_toret_refdevipfromhsrptable(intdevno, strips)
                strremotes1st = functiontoret_otherhsrpdevip(intdevno, intgrp)
                strstate = hsrp_routerstate(intdevno, intprio, strips1, intgrp, strremotes1st)
                ' hsrp_routerstate returns only "Active" or "Standby", so one branch always sets
                ' both role lines for the current row.
                If strstate = "Active" Then

                    strlocalstates1pr = "Active router is Local"
                    ' A peer address that is empty or "UA" shows as Unknown. An empty address
                    ' means no peer row was found.
                    If strremotes1st <> "" And strremotes1st <> "UA" Then
                        stralocals1st = "Standby router is " & strremotes1st
                    Else
                        stralocals1st = "Standby router is Unknown"
                    End If
                ElseIf strstate = "Standby" Then

                    strlocalstates1pr = "Standby router is Local"
                    If strremotes1st <> "" And strremotes1st <> "UA" Then
                        stralocals1st = "Active router is " & strremotes1st
                    Else
                        stralocals1st = "Active router is Unknown"
                    End If
                End If

                If intgrp <> 0 And strvip <> "UA" Then


                    ' The same stored MAC is printed for both the active and local MAC lines. The
                    ' hello and hold times are fixed text.
                    strop = strop & strint & " - Group " & intgrp & vbCrLf & "State is " & strstate & vbCrLf & "Virtual IP address is " & strvip & vbCrLf & "Active Virtual MAC Address is " & strmac & vbCrLf & "Local Virtual MAC Address is " & strmac & vbCrLf & "Hello time 3 sec, hold time 10 sec" & vbCrLf & strpreempt & vbCrLf & strlocalstates1pr & vbCrLf & stralocals1st & vbCrLf & "Priority " & intprio & vbCrLf

                End If
            End While

            ' The trailer is added whenever the device has any HSRP row, even if every row was
            ' filtered out.
            strop = strop & vbCrLf & "[output omitted for brevity]"


        End If
        rdr123.Close()
        buffer1 = strop & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the ip column of the first riptbl row that matches both the interface name and the
    ''' device. Returns "" when no row matches. The interface name goes in as a parameter, and
    ''' Nothing becomes "".
    ''' </summary>
    Private Function function_toret_refdevipfromhsrptable(intdevno As Integer, ByVal strintname As String) As String
        Dim strrtnval As String
        Dim cmdip As OleDbCommand
        Dim rdr123 As OleDbDataReader

        Dim strdevip As String = ""

        cmdip = New OleDbCommand("select ip from " & riptbl & " where int_name=? and ref=" & intdevno, con)
        cmdip.Parameters.AddWithValue("?", If(strintname, ""))
        rdr123 = cmdip.ExecuteReader()

        If rdr123.HasRows() Then
            rdr123.Read()
            strdevip = rdr123(0)
        End If
        rdr123.Close()

        strrtnval = strdevip

        Return (strrtnval)

    End Function
    ''' <summary>
    ''' Does the same device-and-interface lookup, but returns column 3 of the full row. The MPLS
    ''' helpers below also read column 3 as the address. Returns "" when no row matches.
    ''' </summary>
    Private Function functoretdeviceip(ByVal dev_id As Integer, ByVal strinterface As String) As String
        Dim strrtnvalue As String
        Dim cmdip As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim strdevip As String = ""
        cmdip = New OleDbCommand("select * from " & riptbl & " where ref=" & dev_id & " and int_name=?", con)
        cmdip.Parameters.AddWithValue("?", If(strinterface, ""))
        rdr123 = cmdip.ExecuteReader()

        If rdr123.HasRows() Then
            rdr123.Read()
            strdevip = rdr123(3)
        End If
        rdr123.Close()

        strrtnvalue = strdevip

        Return (strrtnvalue)

    End Function
    Private Function functoipnum(ByVal strip As String) As Long
        Dim lngval As Long = 0
        For Each stroct As String In strip.Split("."c)
            lngval = lngval * 256 + CLng(Val(stroct))
        Next
        Return lngval
    End Function
    Private Function hsrp_routerstate(ByVal intdevno As Integer, ByVal intpriority1 As Integer, ByVal strdevip As String, ByVal intgrpno As Integer, ByVal strdevip1 As String) As String
        Dim strstate As String = "Active"
        Dim strpeerip As String = ""
        Dim cmdhsrp As OleDbCommand

        Dim rdr123 As OleDbDataReader
        Dim intpriority As Integer
        Dim strrtnvalue As String

        cmdhsrp = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev <> " & intdevno & " and standby_grpno=" & intgrpno, con)
        rdr123 = cmdhsrp.ExecuteReader

        If rdr123.HasRows Then
            While rdr123.Read
                intpriority = rdr123(2)
                If intpriority = 0 Then
                    intpriority = 100
                End If

                If intpriority <> intpriority1 Then
                    If intpriority > intpriority1 Then
                        strstate = "Standby"
                    End If
                ElseIf intpriority = intpriority1 Then

                    ' Each peer is compared by its own IP. If either IP is empty or "UA", a tie
                    ' leaves the state as it already is.
                    strpeerip = functoretdeviceip(rdr123(0), rdr123(6))
                    If strdevip <> "" And strdevip <> "UA" And strpeerip <> "" And strpeerip <> "UA" Then
                        If functoipnum(strdevip) < functoipnum(strpeerip) Then
                            strstate = "Standby"
                        End If
                    End If

                End If
            End While
        End If
        rdr123.Close()

        strrtnvalue = strstate

        Return (strrtnvalue)


    End Function
    ''' <summary>
    ''' Returns the address of the first row in the group that belongs to another device, or "" if
    ''' there is none. hsrp_routerstate weighs every peer, but only this first one is named in the
    ''' output.
    ''' </summary>
    Private Function functiontoret_otherhsrpdevip(ByVal intdevno As Integer, ByVal grpno As Integer) As String
        Dim strrtnval As String
        Dim cmdhsrp As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim strdevip As String = ""
        Dim intotherdevno As Integer
        Dim strintfce As String = ""

        cmdhsrp = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev <> " & intdevno & " and standby_grpno=" & grpno, con)
        rdr123 = cmdhsrp.ExecuteReader

        If rdr123.HasRows Then
            rdr123.Read()
            intotherdevno = rdr123(0)
            strintfce = rdr123(6)
        End If
        rdr123.Close()

        ' intotherdevno stays 0 when no peer row was read, so the address lookup is skipped.
        If intotherdevno <> 0 Then
            strdevip = functoretdeviceip(intotherdevno, strintfce)
        End If

        strrtnval = strdevip

        Return (strrtnval)


    End Function
    ''' <summary>
    ''' Makes the same per-row checks as the detail view but writes one table line per HSRP row. The
    ''' header appears only when the device has at least one row.
    ''' </summary>
    Private Sub procto_displayhsrpstandbybrief()
        Dim intdevno As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmdhsrp As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim strvip, strips, strmac As String
        Dim intprio, intgrp, intagrp As Integer
        Dim blnpreempt As Boolean
        Dim strpreempt As String = ""
        Dim strop As String = ""
        Dim strips1, strstate1 As String
        Dim strremotes1st As String
        Dim strlocals1pr As String = ""
        Dim strremotes1pr As String = ""
        Dim strint As String = ""
        cmdhsrp = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & intdevno, con)
        rdr123 = cmdhsrp.ExecuteReader

        If rdr123.HasRows Then
            strop = Space(5) & "P indicates configured to preempt" & vbCrLf & "Interface                   Grp  Pri   P State      Active               Standby               Virtual IP"
            While rdr123.Read
                strvip = rdr123(1)
                strips = rdr123(6)
                strint = strips
                strint = functocheck_waninterfaces(strint)

                intprio = rdr123(2)
                If intprio = 0 Then
                    intprio = 100
                End If
                blnpreempt = rdr123(4)
                If blnpreempt = True Then
                    ' "P" or an empty string. The 2-column pad keeps the State column aligned
                    ' either way.
                    strpreempt = "P"
                ElseIf blnpreempt = False Then
                    strpreempt = ""

                End If
                intgrp = rdr123(3)
                intagrp = rdr123(5)
                strmac = rdr123(7)
                strips1 = function_toret_refdevipfromhsrptable(intdevno, strips)

                strremotes1st = functiontoret_otherhsrpdevip(intdevno, intgrp)
                strstate1 = hsrp_routerstate(intdevno, intprio, strips1, intgrp, strremotes1st)
                ' The Active and Standby columns swap roles. When local is Active, the peer goes
                ' in the Standby column. When local is Standby, the peer goes in the Active column
                ' and "Local" in Standby.
                If strstate1 = "Active" Then
                    strlocals1pr = "Local"
                    If strremotes1st <> "" And strremotes1st <> "UA" Then
                        strremotes1pr = strremotes1st
                    Else
                        strremotes1pr = "Unknown"
                    End If
                ElseIf strstate1 = "Standby" Then
                    strremotes1pr = "Local"
                    If strremotes1st <> "" And strremotes1st <> "UA" Then

                        strlocals1pr = strremotes1st
                    Else
                        strlocals1pr = "Unknown"
                    End If
                End If
                If intgrp <> 0 And strvip <> "UA" Then

                    ' Widths 28, 2, 11 and 22 line up with the header. A field longer than its width
                    ' gives Space a negative count, which throws.
                    strop = strop & vbCrLf & strint & Space(28 - Len(strint)) & intgrp & Space(3) & intprio & Space(3) & strpreempt & Space(2 - Len(strpreempt)) & strstate1 & Space(11 - Len(strstate1)) & strlocals1pr & Space(22 - Len(strlocals1pr)) & strremotes1pr & Space(22 - Len(strremotes1pr)) & strvip

                End If
            End While
        End If
        rdr123.Close()
        buffer1 = strop & vbCrLf
    End Sub
    ''' <summary>
    ''' Starts by resetting the shared arrays. It then reads each routing row of the device that has
    ''' a next-hop device, and for MPLS-enabled interfaces appends that neighbor's prefixes through
    ''' fetch_negipnetworkaddrdet1. Only if some interface used MPLS does it add the device's own
    ''' networks to stripaddarr and append the lines from fetchotheripsofthe_nexthopdev1_forcef.
    ''' </summary>
    Private Sub proctodisp_ipcefdet()
        Dim intdevno As Integer
        Dim rdr1 As OleDbDataReader
        Dim strdevname, strnexthopip, stripaddr, strmask As String
        Dim cmdgendet2, cmdgendet1 As OleDbCommand
        Dim strdevintname As String
        Dim strop21 As String = ""
        Dim blnmplsint As Boolean = False

        Dim strop2 As String = ""

        ' After this reset, stripaddarr has one empty slot at its upper bound. Every append writes
        ' into that slot and then grows the array by one. After two appends, indices 0 and 1 are
        ' filled and 2 is empty.
        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)

        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdgendet2 = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and next_hop_devname<>" & "'UA'", con)
        rdr1 = cmdgendet2.ExecuteReader()

        strop2 = "Prefix                Next Hop              Interface" & vbCrLf
        While (rdr1.Read())

            strdevintname = rdr1(0)
            If checkmplsenabled(rdr1(0), intdevno, deviceused) Then
                blnmplsint = True
                strdevname = rdr1(1)
                strnexthopip = rdr1(2)
                strop2 = strop2 & fetch_negipnetworkaddrdet1(strdevname, strnexthopip, strdevintname)
            Else
                ' Interfaces without MPLS add no entries.
            End If
        End While
        rdr1.Close()
        If blnmplsint Then
            cmdgendet1 = New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & intdevno & " and ip<>" & "'UA'", con)
            rdr1 = cmdgendet1.ExecuteReader()
            While (rdr1.Read())
                stripaddr = rdr1(0)
                strmask = rdr1(1)
                ' Each of the device's own addresses goes through subnetanding with its mask
                ' before it is stored. These follow any neighbor prefixes already in the array.
                stripaddr = subnetanding(stripaddr, strmask)
                stripaddarr(UBound(stripaddarr)) = stripaddr
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
            End While
            rdr1.Close()
            ' Runs only after stripaddarr holds both the neighbor prefixes and the local networks.
            strop21 = fetchotheripsofthe_nexthopdev1_forcef()
        End If
        buffer1 = strop2 & strop21 & vbCrLf
    End Sub
    ''' <summary>
    ''' Uses the first aaaservtbl row of the device, with column 4 as the server and column 5 as the
    ''' key, and DBNull read as "". An empty server, or no row, leaves only a line break. The server
    ''' is padded to 18 characters before "primary". Timeout and retransmit are fixed text.
    ''' </summary>
    Private Sub procto_disptacacsdet()
        Dim strline As String = ""
        Dim intdevno As Integer
        Dim cmdaaa As OleDbCommand
        Dim rdr123 As OleDbDataReader
        Dim strserv, strkey As String
        strserv = ""
        strkey = ""
        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdaaa = New OleDbCommand("select * from aaaservtbl where dev_no=" & intdevno, con)
        rdr123 = cmdaaa.ExecuteReader()

        If rdr123.HasRows Then
            rdr123.Read()
            strserv = IIf(IsDBNull(rdr123(4)) = True, "", rdr123(4))
            strkey = IIf(IsDBNull(rdr123(5)) = True, "", rdr123(5))
            If strserv = "" Then

                strline = ""
            Else
                strline = "TACACS Configuration:" & vbCrLf & "---------------------" & vbCrLf & "Key        = " & strkey & vbCrLf & "Timeout    = 5 seconds" & vbCrLf & "Retransmit = 2 times" & vbCrLf & "Server            (Status)" & vbCrLf & "--------------------------" & vbCrLf & strserv & Space(18 - Len(strserv)) & "primary"


            End If
        Else
            strline = ""
        End If
        rdr123.Close()
        buffer1 = strline & vbCrLf
    End Sub
    ''' <summary>
    ''' When the device has an aaaservtbl row, the result is always "Current privilege level is N",
    ''' with N from column 8 and DBNull read as 0. "not set" appears only when there is no row.
    ''' </summary>
    Private Sub procto_dispprevilegelevel()
        Dim strline As String = ""
        Dim intdevno As Integer
        Dim cmdaaa As OleDbCommand
        Dim rdr123 As OleDbDataReader

        Dim intpervalue As Integer

        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdaaa = New OleDbCommand("select * from aaaservtbl where dev_no=" & intdevno, con)
        rdr123 = cmdaaa.ExecuteReader()
        If rdr123.HasRows Then


            rdr123.Read()
            intpervalue = IIf(IsDBNull(rdr123(8)) = True, 0, rdr123(8))
            If intpervalue = 0 Then
                strline = "privilege level is not set"
            Else
                strline = "privilege level is not set"
            End If
            strline = "Current privilege level is " & intpervalue
        Else
            strline = "privilege level is not set"
        End If
        rdr123.Close()
        buffer1 = strline & vbCrLf
    End Sub
    ''' <summary>
    ''' Lists only the rows of the device whose ip equals mpls_ip and whose interface is
    ''' MPLS-enabled. The header has no line break, so each entry is joined with vbCrLf. This
    ''' routine does not reset stripaddarr, so the array must already be dimensioned before
    ''' fetch_negipnetworkaddrdet writes at its upper bound.
    ''' </summary>
    Private Sub mpls_forwardingtabledet_foragivenip(ByVal mpls_ip As String)
        Dim intdevno As Integer
        Dim rdr1 As OleDbDataReader
        Dim strdevname, strnexthopip As String
        Dim cmdgendet2 As OleDbCommand
        Dim strdevintname, strop2 As String


        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdgendet2 = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and ip=?", con)
        cmdgendet2.Parameters.AddWithValue("?", If(mpls_ip, ""))
        rdr1 = cmdgendet2.ExecuteReader()

        strop2 = "Local Tag  Outgoing Tag  Prefix or tunnel Id   Out going interface   Next hop"
        While (rdr1.Read())
            strdevintname = rdr1(0)
            If checkmplsenabled(rdr1(0), intdevno, deviceused) Then
                strdevname = rdr1(1)
                strnexthopip = rdr1(2)
                strop2 = strop2 & vbCrLf & fetch_negipnetworkaddrdet(strdevname, strnexthopip, strdevintname)

            End If
        End While
        rdr1.Close()
        buffer1 = strop2 & vbCrLf
    End Sub
    ''' <summary>
    ''' Follows the same steps as the CEF view, in the same order. The output columns carry labels,
    ''' the neighbor lines come from fetch_negipnetworkaddrdet, and the extra lines come from
    ''' fetchotheripsofthe_nexthopdev.
    ''' </summary>
    Private Sub mpls_forwardingtabledet()
        Dim intdevno As Integer
        Dim rdr1 As OleDbDataReader
        Dim strdevname, strnexthopip, stripaddr, strmask As String
        Dim cmdgendet2, cmdgendet1 As OleDbCommand
        Dim strdevintname, strop2 As String

        Dim strop21 As String = ""
        Dim blnmplsint As Boolean = False

        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)

        intdevno = functoret_devnumfrom_routdevtable(deviceused)
        cmdgendet2 = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intdevno & " and next_hop_devname<>" & "'UA'", con)
        rdr1 = cmdgendet2.ExecuteReader()

        strop2 = "Local Tag  Outgoing Tag  Prefix or tunnel Id   Out going interface   Next hop" & vbCrLf
        While (rdr1.Read())
            strdevintname = rdr1(0)
            If checkmplsenabled(rdr1(0), intdevno, deviceused) Then
                blnmplsint = True
                strdevname = rdr1(1)
                strnexthopip = rdr1(2)
                strop2 = strop2 & fetch_negipnetworkaddrdet(strdevname, strnexthopip, strdevintname)
            Else
                ' Interfaces without MPLS add no entries.
            End If
        End While
        rdr1.Close()
        If blnmplsint Then
            cmdgendet1 = New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & intdevno & " and ip<>" & "'UA'", con)
            rdr1 = cmdgendet1.ExecuteReader()
            While (rdr1.Read())
                stripaddr = rdr1(0)
                strmask = rdr1(1)
                stripaddr = subnetanding(stripaddr, strmask)
                stripaddarr(UBound(stripaddarr)) = stripaddr
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
            End While
            rdr1.Close()
            strop21 = fetchotheripsofthe_nexthopdev()
        End If
        buffer1 = strop2 & strop21 & vbCrLf
    End Sub
    ''' <summary>
    ''' Finds the neighbor's device number by name and reads all of its rows except the one whose ip
    ''' equals the next-hop IP. A row counts when its interface (column 2) is MPLS-enabled and its
    ''' address (column 3) is not "UA". Each counted prefix is appended to stripaddarr and written
    ''' as prefix, next hop and local interface, padded to 22 characters.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet1(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As String
        Dim cmdneg As OleDbCommand
        Dim rdr12 As OleDbDataReader

        Dim strnwaddr As String = ""

        Dim strneglabel As String
        Dim strremotelabel As String
        Dim intdevno As Integer
        Dim stripaddr As String = ""
        Dim strmask As String = ""
        Dim strline As String = ""
        Dim strsubnetmask As String
        Dim strintname As String = strdevintname
        strintname = functocheck_waninterfaces(strintname)
        intdevno = functoret_devnumfrom_routdevtable(strnegdevname)
        cmdneg = New OleDbCommand("select * from " & riptbl & " where ref=" & intdevno & " and ip<>?", con)
        cmdneg.Parameters.AddWithValue("?", If(strnegip, ""))
        rdr12 = cmdneg.ExecuteReader
        While rdr12.Read

            If checkmplsenabled(rdr12(2), intdevno, strnegdevname) Then
                stripaddr = rdr12(2)
                strmask = rdr12(3)


                strsubnetmask = rdr12(4)
                strnwaddr = rdr12(5)
                If strmask <> "UA" Then
                    strneglabel = generatempls_label()
                    strremotelabel = generatempls_label()
                    ' The loopback test ignores case. A loopback address is kept whole, while
                    ' other addresses go through subnetanding with column 4.
                    If InStr(UCase(stripaddr), "LOOPBACK") > 0 Then
                        strmask = strmask
                    Else
                        strmask = subnetanding(strmask, strsubnetmask)
                    End If
                    stripaddarr(UBound(stripaddarr)) = strmask
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
                    strline = strline & strmask & Space(22 - Len(strmask)) & strnegip & Space(22 - Len(strnegip)) & strintname & vbCrLf
                End If
            End If
        End While
        rdr12.Close()
        fetch_negipnetworkaddrdet1 = strline
    End Function
    ''' <summary>
    ''' Selects rows the same way as fetch_negipnetworkaddrdet1. Each output line begins with two
    ''' values from generatempls_label, drawn fresh for every prefix, padded to 11 and 14, followed
    ''' by prefix, interface and next hop.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As String
        Dim cmdneg As OleDbCommand
        Dim rdr12 As OleDbDataReader

        Dim strnwaddr As String = ""

        Dim strneglabel As String
        Dim strremotelabel As String
        Dim intdevno As Integer
        Dim stripaddr As String = ""
        Dim strmask As String = ""
        Dim strline As String = ""
        Dim strsubnetmask As String
        Dim strintname As String = strdevintname
        strintname = functocheck_waninterfaces(strintname)
        intdevno = functoret_devnumfrom_routdevtable(strnegdevname)
        cmdneg = New OleDbCommand("select * from " & riptbl & " where ref=" & intdevno & " and ip<>?", con)
        cmdneg.Parameters.AddWithValue("?", If(strnegip, ""))
        rdr12 = cmdneg.ExecuteReader
        While rdr12.Read

            If checkmplsenabled(rdr12(2), intdevno, strnegdevname) Then
                stripaddr = rdr12(2)
                strmask = rdr12(3)


                strsubnetmask = rdr12(4)
                strnwaddr = rdr12(5)
                If strmask <> "UA" Then
                    strneglabel = generatempls_label()
                    strremotelabel = generatempls_label()
                    If InStr(UCase(stripaddr), "LOOPBACK") > 0 Then
                        strmask = strmask
                    Else
                        strmask = subnetanding(strmask, strsubnetmask)
                    End If
                    stripaddarr(UBound(stripaddarr)) = strmask
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
                    strline = strline & strneglabel & Space(11 - Len(strneglabel)) & strremotelabel & Space(14 - Len(strremotelabel)) & strmask & Space(22 - Len(strmask)) & strintname & Space(22 - Len(strintname)) & strnegip & vbCrLf
                End If
            End If
        End While
        rdr12.Close()
        fetch_negipnetworkaddrdet = strline
    End Function
End Module
