' Builds the text of several router show commands (TACACS server, privilege level, MPLS forwarding
' table, LDP neighbors) for the device named in deviceused, by querying OleDb tables on con and
' writing the finished text into the shared buffer1. For the forwarding table,
' mpls_forwardingtabledet lists the MPLS-enabled links, and fetch_negipnetworkaddrdet adds each
' neighbor's networks. It then loads the local connected networks, and
' fetchotheripsofthe_nexthopdev walks one hop further to list networks behind each neighbor. The
' module arrays stripaddarr and deviceinfoarr carry state across these calls to suppress repeated
' rows. mpls_forwardingtabledet resets both arrays, so it must run before the helpers that read
' them. Both arrays keep one empty slot at the end, so valid entries run from 0 to UBound - 1.
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Windows.Forms
Imports AxAcroPDFLib
Imports System.io
Imports System.Data.OleDb
Imports Newtonsoft.Json


Partial Module modciscocp

    ''' <summary>
    ''' Reads the first aaaservtbl row for the current device, taking column 4 as the server address
    ''' and column 5 as the key. If there is no row or no address, buffer1 gets only a line break.
    ''' Timeout and retransmit are fixed text, not read from the table.
    ''' </summary>
    Private Sub procto_disptacacsdet()
        Dim tacresdet As String = ""
        Dim devno, aaarowcount As Integer
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim ipaddr, key As String

        ipaddr = ""
        key = ""
        devno = functoret_devnumfrom_routdevtable(deviceused)
        dbcom = New OleDbCommand("select * from aaaservtbl where dev_no=" & devno, con)
        dbread = dbcom.ExecuteReader
        If dbread.HasRows = True Then
            dbread.Read()
            ipaddr = IIf(IsDBNull(dbread(4)), "", dbread(4))
            key = IIf(IsDBNull(dbread(5)), "", dbread(5))
            If ipaddr = "" Then
                tacresdet = ""
            Else
                tacresdet = "TACACS Configuration:" & vbCrLf & "---------------------" & vbCrLf & _
                            "Key        = " & key & vbCrLf & _
                            "Timeout    = 5 seconds" & vbCrLf & _
                            "Retransmit = 2 times" & vbCrLf & _
                            "Server            (Status)" & vbCrLf & _
                             "--------------------------" & vbCrLf & ipaddr & Space(18 - Len(ipaddr)) & "primary"
            End If

        Else
            tacresdet = ""
        End If
        dbread.Close()
        buffer1 = tacresdet & vbCrLf

    End Sub
    ''' <summary>
    ''' Reports the value in column 8 of the device's first aaaservtbl row. A null value becomes 0.
    ''' When no row exists, the text says the level is not set.
    ''' </summary>
    Private Sub procto_dispprevilegelevel()
        Dim priv_lev As String = ""
        Dim devno As Integer
        Dim prv_lev As Integer

        devno = functoret_devnumfrom_routdevtable(deviceused)
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader

        dbcom = New OleDbCommand("select * from aaaservtbl where dev_no=" & devno, con)
        dbread = dbcom.ExecuteReader

        If dbread.HasRows = True Then
            dbread.Read()
            prv_lev = IIf(IsDBNull(dbread(8)), 0, dbread(8))
            If prv_lev = 0 Then
                priv_lev = "privilege level is not set"
            Else
                priv_lev = "privilege level is not set"
            End If

            ' Replaces whatever the If block chose, so any existing row, even one with level 0, is
            ' reported as "Current privilege level is N".
            priv_lev = "Current privilege level is " & prv_lev
        Else
            priv_lev = "privilege level is not set"
        End If
        dbread.Close()
        
        buffer1 = priv_lev & vbCrLf
    End Sub

    ''' <summary>
    ''' Same listing as mpls_forwardingtabledet, but limited to the current device's route rows
    ''' whose ip equals mpls_ip. It has no second-hop pass and does not reset the shared arrays.
    ''' fetch_negipnetworkaddrdet still appends to stripaddarr, so that array must already exist.
    ''' </summary>
    Private Sub mpls_forwardingtabledet_foragivenip(ByVal mpls_ip As String)
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, rout_negname, rout_negip, nxtiptbl, finaldet, tempintname As String
        Dim devno As Integer

        rout_negip = ""
        tempintname = ""
        nxtiptbl = ""
        finaldet = ""
        devno = functoret_devnumfrom_routdevtable(deviceused)
        dbcom = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & devno & " and ip=?", con)
        ' A Nothing argument is sent as an empty string, which matches no real address, so only
        ' the header is produced.
        dbcom.Parameters.AddWithValue("@ip", If(mpls_ip, ""))
        dbread = dbcom.ExecuteReader
        finaldet = "Local Tag  Outgoing Tag  Prefix or tunnel Id   Out going interface   Next hop"
        While dbread.Read
            intname = dbread(0)
            If checkmplsenabled(dbread(0), devno, deviceused) = True Then
                rout_negname = dbread(1)
                rout_negip = dbread(2)
                finaldet = finaldet & vbCrLf & fetch_negipnetworkaddrdet(rout_negname, rout_negip, intname)
            End If
        End While
        dbread.Close()
        buffer1 = finaldet & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the full forwarding table. The first pass adds one block per MPLS-enabled link to a
    ''' named neighbor. The second pass records local networks and adds the networks reachable
    ''' through each neighbor's own neighbors.
    ''' </summary>
    Private Sub mpls_forwardingtabledet()
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, rout_negname, rout_negip, nxtiptbl, finaldet, tempintname, nexthopip, repeatstr, mplsnexthopdevdet As String
        Dim devno As Integer
        Dim ipaddr, netmask As String

        Dim tmplabel As String
        Dim mplsfound As Boolean = False
        ipaddr = ""
        netmask = ""
        finaldet = ""
        mplsnexthopdevdet = ""
        ' Starts both duplicate-tracking arrays with a single empty slot. Each add fills the last
        ' slot and then grows the array by one, which keeps the trailing empty slot.
        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)
        devno = functoret_devnumfrom_routdevtable(deviceused)
        ' Only rows whose next hop device is not the placeholder 'UA' describe a link to another
        ' device.
        dbcom = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & devno & " and next_hop_devname<>'UA'", con)
        dbread = dbcom.ExecuteReader
        finaldet = "Local Tag  Outgoing Tag  Prefix or tunnel Id   Out going interface   Next hop" & vbCrLf
        While dbread.Read
            tempintname = dbread(0)
            If checkmplsenabled(dbread(0), devno, deviceused) = True Then
                rout_negname = dbread(1)
                rout_negip = dbread(2)
                finaldet = finaldet & fetch_negipnetworkaddrdet(rout_negname, rout_negip, tempintname)
                mplsfound = True
            End If
        End While
        dbread.Close()
        ' With no MPLS link, the header is dropped, and the empty finaldet also skips the second
        ' pass. buffer1 then holds only a line break.
        If mplsfound = False Then
            finaldet = ""
        End If
        'Selecting the connected interface net_ids'
        If finaldet <> "" Then
            ' Adds each local network address (ip ANDed with mask through subnetanding) to
            ' stripaddarr. This way fetchotheripsofthe_nexthopdev1 will not list the router's own
            ' networks as remote prefixes.
            dbcom = New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & devno & " and ip<>'UA'", con)
            dbread = dbcom.ExecuteReader
            While dbread.Read
                repeatstr = dbread(0) 'ipaddr
                nexthopip = dbread(1) 'netmask
                ipaddr = repeatstr
                ipaddr = subnetanding(ipaddr, nexthopip)
                stripaddarr(UBound(stripaddarr)) = ipaddr
                ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)

            End While
            dbread.Close()
            mplsnexthopdevdet = fetchotheripsofthe_nexthopdev()
        End If
        buffer1 = finaldet & mplsnexthopdevdet & vbCrLf
    End Sub
    ''' <summary>
    ''' Performs the same neighbor walk as fetch_negipnetworkaddrdet and also appends to
    ''' stripaddarr. Each row here carries no label columns: it is prefix, neighbor address, then
    ''' local interface, with the first two padded to 22 characters.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet1(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As String
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, rout_negname, rout_negip, nxtiptbl, finaldet, tempintname, nexthopip, ipaddrstr As String
        Dim devno As Integer
        Dim ipaddr, netmask As String
        tempintname = ""
        nxtiptbl = ""
        finaldet = ""
        Dim tmplabel1, tmplabel2 As Integer

        ipaddr = ""
        netmask = ""

        tempintname = strdevintname
        tempintname = functocheck_waninterfaces(tempintname)
        devno = functoret_devnumfrom_routdevtable(strnegdevname)
        dbcom = New OleDbCommand("select * from " & riptbl & " where ref=" & devno & " and ip<>?", con)
        dbcom.Parameters.AddWithValue("@ip", If(strnegip, ""))
        dbread = dbcom.ExecuteReader
        While dbread.Read
            If checkmplsenabled(dbread(2), devno, strnegdevname) = True Then
                intname = dbread(2)
                nexthopip = dbread(3)
                ipaddr = dbread(4)
                netmask = dbread(5)
                If nexthopip <> "UA" Then
                    tmplabel1 = generatempls_label()
                    tmplabel2 = generatempls_label()
                    If InStr(UCase(intname), "LOOPBACK") > 0 Then
                        nexthopip = nexthopip
                    Else
                        nexthopip = subnetanding(nexthopip, ipaddr)
                    End If
                    stripaddarr(UBound(stripaddarr)) = nexthopip
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)

                    finaldet = finaldet & nexthopip & Space(22 - Len(nexthopip)) & _
                               strnegip & Space(22 - Len(strnegip)) & _
                               tempintname & vbCrLf
                End If
            End If
        End While
        dbread.Close()
        Return finaldet
    End Function
    ''' <summary>
    ''' Lists the networks of neighbor strnegdevname as seen through the local interface
    ''' strdevintname. It reads every route row of that neighbor except the one whose ip equals
    ''' strnegip, and keeps rows whose interface passes checkmplsenabled on the neighbor's side and
    ''' whose column 3 is not 'UA'.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet(ByVal strnegdevname As String, ByVal strnegip As String, ByVal strdevintname As String) As String
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, rout_negname, rout_negip, nxtiptbl, finaldet, tempintname, nexthopip, ipaddrstr As String
        Dim devno As Integer
        Dim ipaddr, netmask As String
        tempintname = ""
        nxtiptbl = ""
        finaldet = ""
        Dim tmplabel1, tmplabel2 As Integer

        ipaddr = ""
        netmask = ""

        tempintname = strdevintname
        ' The local interface name is passed through functocheck_waninterfaces before it is
        ' printed in the interface column.
        tempintname = functocheck_waninterfaces(tempintname)

        devno = functoret_devnumfrom_routdevtable(strnegdevname)
        dbcom = New OleDbCommand("select * from " & riptbl & " where ref=" & devno & " and ip<>?", con)
        dbcom.Parameters.AddWithValue("@ip", If(strnegip, ""))
        dbread = dbcom.ExecuteReader
        While dbread.Read
            If checkmplsenabled(dbread(2), devno, strnegdevname) = True Then
                intname = dbread(2)
                nexthopip = dbread(3)
                ipaddr = dbread(4)
                netmask = dbread(5)

                If nexthopip <> "UA" Then
                    ' Draws two independent random labels per row, so the same prefix gets
                    ' different labels on each run.
                    tmplabel1 = generatempls_label()
                    tmplabel2 = generatempls_label()
                    ' For interfaces whose name contains LOOPBACK in any case, column 3 is printed
                    ' unchanged. For all other interfaces, it is reduced to a network address with
                    ' subnetanding against column 4.
                    If InStr(UCase(intname), "LOOPBACK") > 0 Then
                        nexthopip = nexthopip
                    Else
                        nexthopip = subnetanding(nexthopip, ipaddr)
                    End If

                    ' Records the prefix so that the later second-hop pass skips it.
                    stripaddarr(UBound(stripaddarr)) = nexthopip
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)

                    ' The column widths are 11, 14, 22 and 22. For example, label 523 gets 8
                    ' spaces and label 17 gets 12, which keeps the columns aligned for labels from
                    ' 16 to 1015.
                    finaldet = finaldet & tmplabel1 & Space(11 - Len(CStr(tmplabel1))) & tmplabel2 & Space(14 - Len(CStr(tmplabel2))) & nexthopip & Space(22 - Len(nexthopip)) & _
                               tempintname & Space(22 - Len(tempintname)) & _
                               strnegip & vbCrLf
                End If
            End If
        End While
        dbread.Close()
        Return finaldet
    End Function

    ''' <summary>
    ''' Works like fetchotheripsofthe_nexthopdev1, but rows have no label columns and the interface
    ''' name is printed without functocheck_waninterfaces. It shares the same stripaddarr and
    ''' deviceinfoarr checks.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_1(ByVal strint1, ByVal strdevip1, ByVal strtmpnxthopdev) As String
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, ipaddr, netmask, hopaddr, tmpstr As String
        Dim devno, tmplabel1, tmplabel2 As Integer


        tmpstr = ""
        devno = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        dbcom = New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & devno & " and ip<>'UA'", con)
        dbread = dbcom.ExecuteReader
        While dbread.Read
            intname = dbread(0)
            ipaddr = dbread(1)
            netmask = dbread(2)
            If InStr(UCase(intname), "LOOPBACK") > 0 Then
                ipaddr = ipaddr
            Else
                ipaddr = subnetanding(ipaddr, netmask)
            End If
            If checknegipexistalready(ipaddr) = False Then
                tmplabel1 = generatempls_label()
                tmplabel2 = generatempls_label()
                If checkipaddfinalrepeat(deviceinfoarr, ipaddr, strdevip1) = False Then
                    tmpstr = tmpstr & ipaddr & Space(22 - Len(ipaddr)) & _
                             strdevip1 & Space(22 - Len(strdevip1)) & strint1 & vbCrLf
                    deviceinfoarr(UBound(deviceinfoarr)) = ipaddr & "#" & strdevip1
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
            End If
        End While
        dbread.Close()
        Return tmpstr
    End Function

    ''' <summary>
    ''' Performs the same two-hop walk as fetchotheripsofthe_nexthopdev, but builds its rows with
    ''' fetchotheripsofthe_nexthopdev1_1, which omits labels.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_forcef() As String
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, ipaddr, otheripfinalname, rout_negname, rout_negip, tmpstr As String
        Dim tmparr() As String
        Dim devno, combinedarrlen, hopdevno As Integer

        tmpstr = ""
        ReDim tmparr(0)
        devno = functoret_devnumfrom_routdevtable(deviceused)
        dbcom = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & devno & " and next_hop_devname<>'UA'", con)
        dbread = dbcom.ExecuteReader
        While dbread.Read
            ' Packs interface, neighbor name and neighbor address into a single "#"-separated
            ' entry. This lets the whole list be read before the per-neighbor queries start. A
            ' value that contains "#" would shift the fields after Split.
            otheripfinalname = dbread(0) & "#" & dbread(1) & "#" & dbread(2)
            tmparr(UBound(tmparr)) = otheripfinalname
            ReDim Preserve tmparr(UBound(tmparr) + 1)
        End While
        dbread.Close()
        tmpstr = ""
        ' Subtracts one to skip the trailing empty slot. With no rows, UBound is 0, so the loop
        ' runs from 0 to -1 and does nothing.
        combinedarrlen = UBound(tmparr) - 1
        For i = 0 To combinedarrlen
            ipaddr = ""
            hopdevno = 0
            Dim othipaddrarr() As String
            othipaddrarr = Split(tmparr(i), "#")
            intname = othipaddrarr(0)
            rout_negname = othipaddrarr(1)
            rout_negip = othipaddrarr(2)
            hopdevno = functoret_devnumfrom_routdevtable(rout_negname)

            ' Asks for the neighbor's own neighbors, leaving out the placeholder 'UA' and the
            ' current device itself, so the walk does not come back to the starting router.
            dbcom = New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & hopdevno & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            dbcom.Parameters.AddWithValue("@devname", If(deviceused, ""))
            dbread = dbcom.ExecuteReader
            While dbread.Read
                ipaddr = dbread(0)

                tmpstr = tmpstr & fetchotheripsofthe_nexthopdev1_1(intname, rout_negip, ipaddr)
            End While
            dbread.Close()
        Next i
        Return tmpstr


    End Function
    ''' <summary>
    ''' For each neighbor N of the current device, and each neighbor M of N other than this device,
    ''' it adds M's networks as reached through the local interface to N, with N's address as next
    ''' hop. The order is kept: first the neighbors as read, then the second-hop devices as read.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev() As String
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, ipaddr, otheripfinalname, rout_negname, rout_negip, tmpstr As String
        Dim tmparr() As String
        Dim devno, combinedarrlen, hopdevno As Integer

        tmpstr = ""
        ReDim tmparr(0)
        devno = functoret_devnumfrom_routdevtable(deviceused)
        dbcom = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & devno & " and next_hop_devname<>'UA'", con)
        dbread = dbcom.ExecuteReader
        While dbread.Read
            otheripfinalname = dbread(0) & "#" & dbread(1) & "#" & dbread(2)
            tmparr(UBound(tmparr)) = otheripfinalname
            ReDim Preserve tmparr(UBound(tmparr) + 1)
        End While
        dbread.Close()
        tmpstr = ""
        combinedarrlen = UBound(tmparr) - 1
        For i = 0 To combinedarrlen
            ipaddr = ""
            hopdevno = 0
            Dim othipaddrarr() As String
            othipaddrarr = Split(tmparr(i), "#")
            intname = othipaddrarr(0)
            rout_negname = othipaddrarr(1)
            rout_negip = othipaddrarr(2)
            hopdevno = functoret_devnumfrom_routdevtable(rout_negname)

            ' Excludes deviceused by parameter. A Nothing value becomes an empty string, so then
            ' no name is excluded.
            dbcom = New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & hopdevno & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            dbcom.Parameters.AddWithValue("@devname", If(deviceused, ""))
            dbread = dbcom.ExecuteReader
            While dbread.Read
                ipaddr = dbread(0)

                tmpstr = tmpstr & fetchotheripsofthe_nexthopdev1(intname, rout_negip, ipaddr)

            End While
            dbread.Close()
        Next i
        Return tmpstr
    End Function

    ''' <summary>
    ''' Performs a linear search of stripaddarr up to UBound - 1, skipping the trailing empty slot.
    ''' It returns True on the first exact string match.
    ''' </summary>
    Private Function checknegipexistalready(ByVal strtmpip As String) As Boolean
        Dim i As Integer
        checknegipexistalready = False
        For i = 0 To UBound(stripaddarr) - 1
            If stripaddarr(i) = strtmpip Then
                checknegipexistalready = True
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Lists the networks of device strtmpnxthopdev as reached through local interface strint1 and
    ''' next hop strdevip1. A network is skipped if stripaddarr already holds it (a local network or
    ''' a first-hop prefix). It is also skipped if deviceinfoarr already holds the same prefix and
    ''' next hop pair.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1(ByVal strint1, ByVal strdevip1, ByVal strtmpnxthopdev) As String
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, ipaddr, netmask, hopaddr, tmpstr, tempintname As String
        Dim devno, tmplabel1, tmplabel2 As Integer

        tmpstr = ""
        tempintname = strint1
        tempintname = functocheck_waninterfaces(tempintname)
        devno = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        dbcom = New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & devno & " and ip<>'UA'", con)
        dbread = dbcom.ExecuteReader
        While dbread.Read
            intname = dbread(0)
            ipaddr = dbread(1)
            netmask = dbread(2)
            If InStr(UCase(intname), "LOOPBACK") > 0 Then
                ipaddr = ipaddr
            Else
                ipaddr = subnetanding(ipaddr, netmask)
            End If
            If checknegipexistalready(ipaddr) = False Then
                tmplabel1 = generatempls_label()
                tmplabel2 = generatempls_label()
                If checkipaddfinalrepeat(deviceinfoarr, ipaddr, strdevip1) = False Then
                    tmpstr = tmpstr & tmplabel1 & Space(11 - Len(CStr(tmplabel1))) & tmplabel2 & Space(14 - Len(CStr(tmplabel2))) & ipaddr & Space(22 - Len(ipaddr)) & _
                             tempintname & Space(22 - Len(tempintname)) & strdevip1 & vbCrLf
                    deviceinfoarr(UBound(deviceinfoarr)) = ipaddr & "#" & strdevip1
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
            End If
        End While
        dbread.Close()
        Return tmpstr
    End Function

    ''' <summary>
    ''' Entries have the form "prefix#nexthop". A match needs both parts to be equal, and the
    ''' trailing empty slot is skipped. Every entry written in this module contains "#", so index 1
    ''' exists.
    ''' </summary>
    Private Function checkipaddfinalrepeat(ByVal strfinalresarr() As String, ByVal stripadd As String, ByVal strdevip1 As String) As Boolean
        Dim tmpipstr1 As String()
        Dim ip1, ip2 As String
        Dim i As Integer
        checkipaddfinalrepeat = False
        For i = 0 To UBound(strfinalresarr) - 1
            tmpipstr1 = Split(strfinalresarr(i), "#")
            ip1 = tmpipstr1(0)
            ip2 = tmpipstr1(1)
            If ip1 = stripadd And strdevip1 = ip2 Then
                checkipaddfinalrepeat = True
                Exit For
            End If
        Next i
    End Function
    ''' <summary>
    ''' Rnd returns a value from 0 up to but not including 1, so 1000 * Rnd + 16 falls in [16, 1016)
    ''' and Int gives a label from 16 to 1015. Randomize reseeds from the system timer on each call.
    ''' </summary>
    Private Function generatempls_label() As Integer
        Randomize()
        generatempls_label = Int((1000 * Rnd()) + 16)

    End Function
    ''' <summary>
    ''' First picks the local LDP identifier: among the device's non-loopback addresses that are not
    ''' 'UA', it keeps the one that compare_ipaddr ranks above all the others. It then adds one
    ''' neighbor block for each link where both the local interface and the neighbor's facing
    ''' interface pass checkmplsenabled.
    ''' </summary>
    Private Sub mpls_ldpneighbordet()
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim intname, rout_negname, rout_negip, nxtiptbl, finaldet, tempintname, strldpident As String
        Dim devno As Integer

        strldpident = ""
        finaldet = ""
        devno = functoret_devnumfrom_routdevtable(deviceused)
        dbcom = New OleDbCommand("select ip from " & riptbl & " where ip<>'UA' and ref=" & devno & " and int_name not like 'loopback%'", con)
        dbread = dbcom.ExecuteReader
        While dbread.Read
            ' The first non-null address seeds the comparison, and each later address replaces it
            ' only when compare_ipaddr returns a positive result.
            If Not IsDBNull(dbread(0)) AndAlso (strldpident = "" OrElse compare_ipaddr(dbread(0), strldpident) > 0) Then strldpident = dbread(0)
        End While
        dbread.Close()
        dbcom = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & devno & " and next_hop_devname<>'UA'", con)
        dbread = dbcom.ExecuteReader
        While dbread.Read
            If checkmplsenabled(dbread(0), devno, deviceused) = True Then
                Dim neigdevno As Integer
                neigdevno = functoret_devnumfrom_routdevtable(dbread(1))
                ' Checks the neighbor side with the neighbor's own device number, interface name
                ' and device name, so a link counts only when MPLS is on at both ends.
                If checkmplsenabled(dbread(2), neigdevno, dbread(1)) = True Then
                    finaldet = finaldet & vbCrLf & vbCrLf & fetch_ldpneighbordet(strldpident, dbread(0), dbread(1))
                End If
            End If
        End While
        dbread.Close()
        buffer1 = finaldet & vbCrLf
    End Sub

    ''' <summary>
    ''' Returns False unless check_ipcefenabled accepts the device. Any interface whose name
    ''' contains LOOPBACK, in any case, then counts as enabled with no table lookup. Other
    ''' interfaces need a first MPLS_prot_det row for this device number and interface with column 2
    ''' true and column 3 equal to "ldp". A missing row gives False.
    ''' </summary>
    Private Function checkmplsenabled(ByVal devintname As String, ByVal dev_id As Integer, ByVal strtmpdevname As String) As Boolean
        Dim ldpenabled As Boolean
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim mplsenabled As Boolean
        Dim tunnelingprotocol As String = ""
        If check_ipcefenabled(strtmpdevname) = True Then
            If InStr(UCase(devintname), "LOOPBACK") > 0 Then
                ldpenabled = True
            Else
                dbcom = New OleDbCommand("select * from MPLS_prot_det where dev_num=" & dev_id & " and interface_name=?", con)
                dbcom.Parameters.AddWithValue("@intname", If(devintname, ""))
                dbread = dbcom.ExecuteReader
                If dbread.HasRows = True Then
                    dbread.Read()
                    mplsenabled = dbread(2)
                    tunnelingprotocol = IIf(IsDBNull(dbread(3)), "", dbread(3))
                    If mplsenabled = True And tunnelingprotocol = "ldp" Then
                        ldpenabled = True
                    Else
                        ldpenabled = False
                    End If
                Else
                    ldpenabled = False
                End If
                dbread.Close()
            End If
        Else
            ldpenabled = False
        End If
        Return ldpenabled
    End Function

    ''' <summary>
    ''' Formats one LDP neighbor block for device ldpnegname. The port numbers, state, message
    ''' counts and up time are fixed text. Only the identifiers, the interface name and the bound
    ''' addresses come from the data.
    ''' </summary>
    Private Function fetch_ldpneighbordet(ByVal strldpident As String, ByVal strldpintname As String, ByVal ldpnegname As String) As String
        Dim devno As Integer
        Dim dbcom As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim negldpintname, negldpintaddress, ldpdet, allbind, negldpntaddress, tempintname As String

        negldpintname = ""
        negldpintaddress = ""
        ldpdet = ""
        allbind = ""
        negldpntaddress = ""
        tempintname = strldpintname
        tempintname = functocheck_waninterfaces(tempintname)
        devno = functoret_devnumfrom_routdevtable(ldpnegname)
        ' Takes the first loopback address of the neighbor, if one exists. When it exists and is
        ' not 'UA', it becomes the peer identifier.
        dbcom = New OleDbCommand("select ip from " & riptbl & " where int_name like 'loopback%' and ref=" & devno, con)
        dbread = dbcom.ExecuteReader
        If dbread.HasRows = True Then
            dbread.Read()
            negldpintaddress = dbread(0)
        End If
        dbread.Close()
        Dim tmpipaddrarr() As String
        ' The bound-address list from functoret_alladdressofneg is appended unchanged to either
        ' form of the block.
        allbind = functoret_alladdressofneg(devno)
        If negldpintaddress <> "" And negldpintaddress <> "UA" Then
            ldpdet = "Peer LDP Ident: " & negldpintaddress & ":0;  Local LDP Ident " & strldpident & ":0" & vbCrLf & _
                     "TCP connection: " & negldpintaddress & ".646 - " & strldpident & ".17752" & vbCrLf & _
                     "State: Oper; Msgs sent/rcvd: 15/15; Downstream" & vbCrLf & _
                     "Up time: 00:05:24" & vbCrLf & _
                     "LDP discovery sources:"
            negldpntaddress = functo_retldpneighboripaddr(devno)
            ' functo_retldpneighboripaddr must return a string with at least one "#", otherwise
            ' index 1 is out of range. The first part is printed as the source address.
            tmpipaddrarr = Split(negldpntaddress, "#")
            negldpntaddress = tmpipaddrarr(0)
            negldpintaddress = tmpipaddrarr(1)
            ldpdet = ldpdet & vbCrLf & tempintname & ", Src IP addr: " & negldpntaddress & vbCrLf & _
                    "Addresses bound to peer LDP Ident:" & vbCrLf & allbind
        Else
            ' Without a usable loopback, the first part of the returned pair serves both as peer
            ' identifier and as source address.
            negldpntaddress = functo_retldpneighboripaddr(devno)
            tmpipaddrarr = Split(negldpntaddress, "#")
            negldpntaddress = tmpipaddrarr(0)
            negldpintaddress = tmpipaddrarr(1)
            ldpdet = "Peer LDP Ident: " & negldpntaddress & ":0;  Local LDP Ident " & strldpident & ":0" & vbCrLf & _
                      "TCP connection: " & negldpntaddress & ".646 - " & strldpident & ".17752" & vbCrLf & _
                      "State: Oper; Msgs sent/rcvd: 15/15; Downstream" & vbCrLf & _
                      "Up time: 00:05:24" & vbCrLf & _
                      "LDP discovery sources:" & vbCrLf & _
                       tempintname & ", Src IP addr: " & negldpntaddress & vbCrLf & _
                      "Addresses bound to peer LDP Ident:" & vbCrLf & allbind
        End If

        Return ldpdet
    End Function


End Module
