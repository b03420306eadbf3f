' Builds router command-line style text from an OleDb database: MPLS forwarding rows for prefixes
' one hop beyond each neighbor, LDP neighbor detail, MPLS interface status and frame-relay
' interface configuration, plus the start of per-VLAN spanning-tree processing. Most routines
' first turn the module-level deviceused name into a device number. They then walk riptbl rows
' whose next_hop_devname ties a local interface to a neighbor device. Results come back either as
' the function's string or in the shared buffer1. The forwarding routines share the module arrays
' stripaddarr and deviceinfoarr, which keep entries in slots 0 to UBound-1 with one empty slot at
' the end; deviceinfoarr is never cleared here, so it filters duplicates across calls.
Imports System.Data.OleDb

Partial Module modciscocp


    ''' <summary>
    ''' Two-level walk from deviceused. Each neighbor's own neighbors, except deviceused itself, are
    ''' handed to fetchotheripsofthe_nexthopdev1_1 with the local interface and the neighbor's IP,
    ''' and the returned rows are concatenated. It matches fetchotheripsofthe_nexthopdev except for
    ''' that helper.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_forcef() As String

        Dim strtmpnthopname, strtmpdevname, strtmpint, strtmpip, strtmpmask As String
        Dim chararrpos1 As Integer
        Dim readerrr As OleDbDataReader
        Dim strtmprecierlt As String
        strtmprecierlt = ""
        Dim arr1(0) As Boolean
        Dim sendstr1, answerstr As String
        answerstr = ""
        Dim nextracmd2 As OleDbCommand
        Dim mplslabvalinglobal, mplslabvallocal As Integer
        Dim strtmpip1, strtmpmask1 As String
        Dim guessnexthopint As String
        Dim intaddress, interfacename As String
        Dim mplslabvallocal1, mplslabvalinglobal1, mplslabvallocal2, mplslabvalinglobal2 As Integer
        Dim finalrowcnt As Integer
        Dim finalresultarr(0) As String
        Dim finalrowitem As String
        Dim inedxofip As Integer
        Dim allrornots As Boolean
        Dim hoppeddevip As String
        Dim int_name As String
        Dim strtmpres As String
        Dim subnetadd As String
        Dim strtmpsubnetsourceint As String

        strtmpsubnetsourceint = ""

        inedxofip = 0
        finalrowcnt = 0


        Dim strfindothrips As String


        Dim intnextrecid1 As Integer

        intnextrecid1 = 0
        ' A device with no matching row still gets a query; the ref value returned here decides
        ' which riptbl rows are read.
        intnextrecid1 = functoret_devnumfrom_routdevtable(deviceused)

        ' 'UA' marks an unassigned field, so interfaces without a known neighbor are skipped.
        Dim nextracmd1 As New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intnextrecid1 & " and next_hop_devname<>'UA'", con)

        Dim nextreader1, nextreader11 As OleDbDataReader
        Dim k As Integer

        nextreader1 = nextracmd1.ExecuteReader

        While (nextreader1.Read() = True)

            ' Packs interface, neighbor name and neighbor IP into one "#"-joined string, so later
            ' code can split it back into three fields by position.
            strtmprecierlt = nextreader1(0) & "#" & nextreader1(1) & "#" & nextreader1(2)

            finalresultarr(UBound(finalresultarr)) = strtmprecierlt

            ' The array grows one slot after each write, so one empty slot always sits at the top.
            ' The loop below therefore stops at UBound-1, and no rows gives an empty loop.
            ReDim Preserve finalresultarr(UBound(finalresultarr) + 1)

        End While

        ' All first-level rows are buffered and the reader is closed before the per-neighbor
        ' queries start.
        nextreader1.Close()

        strtmprecierlt = ""

        For i = 0 To UBound(finalresultarr) - 1

            Dim strres() As String

            strres = Split(finalresultarr(i), "#")

            strtmpint = strres(0)
            strtmpnthopname = strres(1)
            strtmpip = strres(2)

            intnextrecid1 = 0

            intnextrecid1 = functoret_devnumfrom_routdevtable(strtmpnthopname)

            ' The ? parameter excludes deviceused, so a neighbor's path back to the starting
            ' router is not expanded again.
            Dim nextracmd2a As New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & intnextrecid1 & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            nextracmd2a.Parameters.AddWithValue("@devname", If(deviceused, ""))

            nextreader11 = nextracmd2a.ExecuteReader

            While (nextreader11.Read() = True)

                guessnexthopint = nextreader11(0)

                ' One call per second-hop device; each call returns zero or more
                ' newline-terminated rows, which are appended in query order.
                strtmprecierlt = strtmprecierlt & fetchotheripsofthe_nexthopdev1_1(strtmpint, strtmpip, guessnexthopint)

            End While

            nextreader11.Close()

        Next

        fetchotheripsofthe_nexthopdev1_forcef = strtmprecierlt

    End Function

    ''' <summary>
    ''' Same two-level walk as the function above, but rows come from
    ''' fetchotheripsofthe_nexthopdev1. That call also records every prefix it emits in
    ''' deviceinfoarr.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev() As String

        Dim strtmpnthopname, strtmpdevname, strtmpint, strtmpip, strtmpmask As String
        Dim chararrpos1 As Integer
        Dim readerrr As OleDbDataReader
        Dim strtmprecierlt As String
        strtmprecierlt = ""
        Dim arr1(0) As Boolean
        Dim sendstr1, answerstr As String
        answerstr = ""
        Dim nextracmd2 As OleDbCommand
        Dim mplslabvalinglobal, mplslabvallocal As Integer
        Dim strtmpip1, strtmpmask1 As String
        Dim guessnexthopint As String
        Dim intaddress, interfacename As String
        Dim mplslabvallocal1, mplslabvalinglobal1, mplslabvallocal2, mplslabvalinglobal2 As Integer
        Dim finalrowcnt As Integer
        Dim finalresultarr(0) As String
        Dim finalrowitem As String
        Dim inedxofip As Integer
        Dim allrornots As Boolean
        Dim hoppeddevip As String
        Dim int_name As String
        Dim strtmpres As String
        Dim subnetadd As String
        Dim strtmpsubnetsourceint As String

        strtmpsubnetsourceint = ""

        inedxofip = 0
        finalrowcnt = 0


        Dim strfindothrips As String


        Dim intnextrecid1 As Integer

        intnextrecid1 = 0
        intnextrecid1 = functoret_devnumfrom_routdevtable(deviceused)

        Dim nextracmd1 As New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & intnextrecid1 & " and next_hop_devname<>'UA'", con)

        Dim nextreader1, nextreader11 As OleDbDataReader
        Dim k As Integer

        nextreader1 = nextracmd1.ExecuteReader

        While (nextreader1.Read() = True)

            strtmprecierlt = nextreader1(0) & "#" & nextreader1(1) & "#" & nextreader1(2)

            finalresultarr(UBound(finalresultarr)) = strtmprecierlt

            ReDim Preserve finalresultarr(UBound(finalresultarr) + 1)

        End While

        nextreader1.Close()

        strtmprecierlt = ""

        For i = 0 To UBound(finalresultarr) - 1

            Dim strres() As String

            strres = Split(finalresultarr(i), "#")

            strtmpint = strres(0)
            strtmpnthopname = strres(1)
            strtmpip = strres(2)

            intnextrecid1 = 0

            intnextrecid1 = functoret_devnumfrom_routdevtable(strtmpnthopname)

            Dim nextracmd2a As New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & intnextrecid1 & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            nextracmd2a.Parameters.AddWithValue("@devname", If(deviceused, ""))

            nextreader11 = nextracmd2a.ExecuteReader

            While (nextreader11.Read() = True)

                guessnexthopint = nextreader11(0)

                ' strtmpint is the local interface toward the neighbor and strtmpip is the
                ' neighbor's IP. Every prefix found behind guessnexthopint is reported as
                ' reachable through that pair.
                strtmprecierlt = strtmprecierlt & fetchotheripsofthe_nexthopdev1(strtmpint, strtmpip, guessnexthopint)

            End While

            nextreader11.Close()

        Next

        fetchotheripsofthe_nexthopdev = strtmprecierlt


    End Function



    ''' <summary>
    ''' Linear scan of the module array stripaddarr. The top slot is the always-empty spare, so it
    ''' is not checked, and an array holding only that slot returns False.
    ''' </summary>
    Private Function checknegipexistalready(strtmpip As String) As Boolean

        checknegipexistalready = False

        For i = 0 To UBound(stripaddarr) - 1

            If stripaddarr(i) = strtmpip Then

                checknegipexistalready = True
                Exit For

            End If

        Next

    End Function

    ''' <summary>
    ''' Lists the assigned addresses of strtmpnxthopdev as forwarding rows through the local
    ''' interface strint1 and next-hop IP strdevip1. Prefixes in stripaddarr are skipped, as are
    ''' pairs already in deviceinfoarr.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1(ByVal strint1, ByVal strdevip1, ByVal strtmpnxthopdev) As String

        Dim sendval As String
        sendval = ""
        Dim readerdata1 As OleDbDataReader
        Dim work As Boolean
        Dim intnextrecid1 As Integer
        Dim strmpip1, strtmpmask1 As String
        Dim mplslabvallocal As Integer
        Dim mplslabvalinglobal As Integer

        Dim insertint_sql As String
        Dim strtmpint As String

        strtmpint = strint1
        ' The interface name is rewritten by functocheck_waninterfaces before it is used as the
        ' outgoing-interface column.
        strtmpint = functocheck_waninterfaces(strtmpint)

        intnextrecid1 = 0
        intnextrecid1 = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        Dim nextreader1 As OleDbDataReader
        Dim extnextip, extnextmask As String
        Dim nextnextdev As String
        Dim nextcmd1 As New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & intnextrecid1 & " and ip<>'UA'", con)


        nextreader1 = nextcmd1.ExecuteReader

        While (nextreader1.Read = True)

            Dim strintname As String = nextreader1(0)

            extnextip = nextreader1(1)
            extnextmask = nextreader1(2)

            ' Loopbacks keep their host address. Every other interface is reduced with its mask,
            ' so two routers on one link yield the same prefix, which deviceinfoarr then
            ' suppresses.
            If InStr(UCase(strintname), "LOOPBACK") > 0 Then

                extnextip = extnextip
            Else
                'subnet addr
                extnextip = subnetanding(extnextip, extnextmask)
            End If

            If checknegipexistalready(extnextip) = False Then

                ' Both labels are drawn before the duplicate check, so a skipped prefix still
                ' consumes random values.
                Dim mplslabvallcoal As Integer = generatempls_label()

                mplslabvalinglobal = generatempls_label()

                If checkipaddfinalrepeat(deviceinfoarr, extnextip, strdevip1) = False Then

                    ' Fixed-width row: the local label is padded to 11 columns, the outgoing label
                    ' to 14, and prefix and interface to 22 each, then the next-hop IP. For
                    ' example, label 523 becomes "523" plus 8 spaces.
                    sendval = sendval & mplslabvallcoal & Space(11 - Len(CStr(mplslabvallcoal))) & mplslabvalinglobal & Space(14 - Len(CStr(mplslabvalinglobal))) & extnextip & Space(22 - Len(extnextip)) & strtmpint & Space(22 - Len(strtmpint)) & strdevip1 & vbNewLine

                End If

                ' The pair is recorded even when the row was suppressed, so later calls for the
                ' same prefix and next hop are suppressed too.
                deviceinfoarr(UBound(deviceinfoarr)) = (extnextip & "#" & strdevip1)

                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)

            End If

        End While

        nextreader1.Close()

        fetchotheripsofthe_nexthopdev1 = sendval

    End Function

    ''' <summary>
    ''' True when any stored "prefix#nexthop" entry matches both stripadd and strdevip1. The same
    ''' prefix through a different next hop is not a repeat.
    ''' </summary>
    Private Function checkipaddfinalrepeat(strfinalresarr() As String, stripadd As String, strdevip1 As String) As Boolean

        checkipaddfinalrepeat = False

        Dim stripadd1, strdevip2 As String

        For i = 0 To UBound(strfinalresarr) - 1

            ' Entries must contain "#"; index 1 is read without a bounds check.
            Dim strspltarr() = Split(strfinalresarr(i), "#")
            stripadd1 = strspltarr(0)

            strdevip2 = strspltarr(1)

            If stripadd1 = stripadd And strdevip1 = strdevip2 Then

                checkipaddfinalrepeat = True

                Exit For

            End If

        Next

    End Function


    Private Function generatempls_label() As Integer

        Dim x As Integer

        ' Reseeds from the system timer on every call before drawing.
        Randomize()

        ' Rnd is in [0,1), so 1000*Rnd()+16 is in [16,1016) and Int floors it to 16..1015. For
        ' example, Rnd 0.5 gives 516. This keeps results out of 0 to 15, which MPLS reserves for
        ' special labels.
        x = Int((1000 * Rnd()) + 16)

        generatempls_label = x

    End Function

    ''' <summary>
    ''' Builds LDP neighbor detail for deviceused into buffer1. The local LDP ident is chosen first.
    ''' Then one block is added for each neighbor link on which both ends pass checkmplsenabled.
    ''' </summary>
    Private Sub mpls_ldpneighbordet()

        Dim strcommand As String
        Dim command1 As OleDbCommand
        Dim sb As System.Text.StringBuilder
        Dim sb1 As System.Text.StringBuilder
        Dim readerdata1 As OleDbDataReader
        Dim tmpstr As String
        Dim i As Integer
        Dim strtmprdv1 As String
        Dim firstlclldp As String = ""
        Dim intnextrecipdf As Integer
        Dim intnextrecipneg As Integer
        Dim strmplmst101, strtmp1011, strldpintname, strticidentn As String
        Dim strresfrnext1 As String
        Dim negldpident As String
        Dim strlldpaddrelist, strlldpaddrelist1 As String
        Dim mplsnextsuccessresult, singnextlinemplsres As String
        Dim negnextintnams, negnextintname1, arrrneg, arrrneg12, arrrneg111, finaleresltldpinfo As String
        Dim arrnegsucc As Integer
        Dim arrnegip As String

        mplsnextsuccessresult = ""
        finaleresltldpinfo = ""

        intnextrecipdf = functoret_devnumfrom_routdevtable(deviceused)

        ' Loopbacks and unassigned addresses are excluded, so the ident comes only from assigned
        ' physical interfaces.
        Dim cmdcommand As New OleDbCommand("select ip from " & riptbl & " where ip<>'UA' and ref=" & intnextrecipdf & " and int_name not like 'loopback%'", con)

        readerdata1 = cmdcommand.ExecuteReader

        While (readerdata1.Read = True)

            ' Keeps the numerically highest address, compared through functoipnum. If there are no
            ' usable rows, firstlclldp stays "".
            If Not IsDBNull(readerdata1(0)) AndAlso (firstlclldp = "" OrElse functoipnum(readerdata1(0)) > functoipnum(firstlclldp)) Then firstlclldp = readerdata1(0)

        End While

        readerdata1.Close()


        Dim cmdcommand1 As New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & intnextrecipdf & " and next_hop_devname<>'UA'", con)
        readerdata1 = cmdcommand1.ExecuteReader

        While (readerdata1.Read = True)

            ' The local interface is checked against deviceused. The neighbor's facing interface,
            ' from next_hop_intname, is then checked against the neighbor's own device number.
            strmplmst101 = checkmplsenabled(readerdata1(0), intnextrecipdf, deviceused)

            If strmplmst101 = True Then
                intnextrecipneg = functoret_devnumfrom_routdevtable(readerdata1(1))
                strtmp1011 = checkmplsenabled(readerdata1(2), intnextrecipneg, readerdata1(1))
                If strtmp1011 = True Then
                    strresfrnext1 = fetch_ldpneighbordet(firstlclldp, readerdata1(0), readerdata1(1))
                    ' Each block is preceded by two newlines, so the output starts with a blank
                    ' line. A neighbor that returns "" still adds the separators.
                    finaleresltldpinfo = finaleresltldpinfo & vbNewLine & vbNewLine & strresfrnext1
                End If
            End If

        End While

        readerdata1.Close()

        buffer1 = finaleresltldpinfo & vbNewLine

    End Sub


    ''' <summary>
    ''' A device without check_ipcefenabled fails every interface. With it, loopbacks always pass.
    ''' Other interfaces pass only when their first MPLS_prot_det row has the enabled flag set and
    ''' the protocol column exactly "ldp".
    ''' </summary>
    Private Function checkmplsenabled(ByVal devintname As String, dev_id As Integer, ByVal strtmpdevname As String) As Boolean


        Dim intenabled As Boolean
        Dim strldpstat As String
        Dim mplscmd1 As OleDbCommand
        Dim mplsdatareader As OleDbDataReader
        strldpstat = ""
        Dim tmpinename As String

        Dim ipcefenbled As Boolean

        ipcefenbled = check_ipcefenabled(strtmpdevname)

        If ipcefenbled = True Then

            If InStr(UCase(devintname), "LOOPBACK") > 0 Then
                checkmplsenabled = True
                ' Leaves before any reader is opened, so no Close is needed on this path.
                Exit Function
            Else

                mplscmd1 = New OleDbCommand("select * from MPLS_prot_det where dev_num=" & dev_id & " and interface_name=?", con)
                mplscmd1.Parameters.AddWithValue("@intname", If(devintname, ""))

                mplsdatareader = mplscmd1.ExecuteReader

                If mplsdatareader.HasRows Then
                    Dim tmpipadd As String
                    mplsdatareader.Read()
                    intenabled = mplsdatareader(2)

                    ' A null protocol becomes "", which fails the "ldp" test.
                    strldpstat = IIf(IsDBNull(mplsdatareader(3)), "", mplsdatareader(3))

                    If intenabled = True And strldpstat = "ldp" Then
                        checkmplsenabled = True
                    Else
                        checkmplsenabled = False
                    End If
                Else
                    checkmplsenabled = False
                End If

                mplsdatareader.Close()
            End If

        Else
            checkmplsenabled = False
        End If
    End Function


    ''' <summary>
    ''' Returns one neighbor block for ldpnegname. The first loopback address is the peer ident when
    ''' present. Otherwise the neighbor's interface address facing deviceused is used, and with
    ''' neither the result is "". Session fields such as ports 646/17752, message counts and up time
    ''' are fixed text.
    ''' </summary>
    Private Function fetch_ldpneighbordet(ByVal strldpident As String, ByVal strldpintname As String, ByVal ldpnegname As String) As String

        Dim ldpnegsuccres, strlistall, strlistall1, strlldpaddr, strlldpaddr1, ldpnegsucc1, ldpnegsucc2, ldpnegsucc3 As String
        Dim strnegint As String

        Dim dev_id As Integer
        Dim intnegdetreader As OleDbDataReader
        Dim intnegcommand As OleDbCommand
        Dim lladdr As String = ""
        fetch_ldpneighbordet = ""
        ldpnegsuccres = ""

        dev_id = functoret_devnumfrom_routdevtable(ldpnegname)

        intnegcommand = New OleDbCommand("select ip from " & riptbl & " where int_name like 'loopback%' and ref=" & dev_id, con)
        intnegdetreader = intnegcommand.ExecuteReader


        If intnegdetreader.HasRows Then
            intnegdetreader.Read()
            ' Only the first loopback row is used; a null address becomes "" and falls into the
            ' else branch.
            lladdr = IIf(IsDBNull(intnegdetreader(0)), "", intnegdetreader(0))
        End If

        intnegdetreader.Close()

        ' The full address list is read before either branch, but it appears only when a discovery
        ' source is found.
        strlistall1 = functoret_alladdressofneg(dev_id)

        If lladdr <> "" And lladdr <> "UA" Then

            ldpnegsuccres = "Peer LDP Ident: " & lladdr & ":0;  Local LDP Ident " & strldpident & ":0" & vbNewLine & "TCP connection: " & lladdr & ".646 - " & strldpident & ".17752" & vbNewLine & "State: Oper; Msgs sent/rcvd: 15/15; Downstream" & vbNewLine & "Up time: 00:05:24" & vbNewLine & "LDP discovery sources:"
            strlldpaddr = functo_retldpneighboripaddr(dev_id)

            ' functo_retldpneighboripaddr returns Nothing when no row matches, and VB compares
            ' Nothing equal to "". With a loopback ident but no facing link, the block ends at
            ' "LDP discovery sources:".
            If strlldpaddr <> "" Then
                Dim stripint() As String
                ' The helper returns "ip#interface", so index 0 is the source address shown.
                stripint = Split(strlldpaddr, "#")
                strlldpaddr1 = stripint(0)
                strnegint = stripint(1)
                ldpnegsucc2 = ldpnegsuccres & vbNewLine & strldpintname & ", Src IP addr: " & strlldpaddr1 & vbNewLine & "Addresses bound to peer LDP Ident:" & vbNewLine & strlistall1
                ldpnegsuccres = ldpnegsucc2
            End If

        Else
            strlldpaddr = functo_retldpneighboripaddr(dev_id)
            If strlldpaddr <> "" Then
                Dim stripint() As String
                Dim strlldpaddr2 As String
                stripint = Split(strlldpaddr, "#")
                strlldpaddr1 = stripint(0)
                strnegint = stripint(1)
                ' Without a loopback, the neighbor's facing interface address serves as both the
                ' peer ident and the discovery source address.
                ldpnegsucc3 = "Peer LDP Ident: " & strlldpaddr1 & ":0;  Local LDP Ident " & strldpident & ":0" & vbNewLine & "TCP connection: " & strlldpaddr1 & ".646 - " & strldpident & ".17752" & vbNewLine & "State: Oper; Msgs sent/rcvd: 15/15; Downstream" & vbNewLine & "Up time: 00:05:24" & vbNewLine & "LDP discovery sources:" & vbNewLine & strldpintname & ", Src IP addr: " & strlldpaddr1 & vbNewLine & "Addresses bound to peer LDP Ident:" & vbNewLine & strlistall1
                ldpnegsuccres = ldpnegsucc3
            End If
        End If

        fetch_ldpneighbordet = ldpnegsuccres

    End Function

    Private Function functoret_alladdressofneg(dev_id As Integer) As String

        Dim command1 As OleDbCommand
        Dim datareader1 As OleDbDataReader
        Dim allip(0) As String
        Dim strip As String = ""
        Dim k As Integer

        command1 = New OleDbCommand("select ip from " & riptbl & " where ref=" & dev_id, con)
        datareader1 = command1.ExecuteReader

        While (datareader1.Read)

            strip = datareader1(0)

            If strip <> "UA" Then

                allip(UBound(allip)) = strip
                ReDim Preserve allip(UBound(allip) + 1)
            End If

        End While

        datareader1.Close()

        strip = ""


        ' UBound above 0 means at least one address was stored below the empty spare slot.
        If UBound(allip) > 0 Then

            For k = 0 To UBound(allip) - 1

                strip = strip & allip(k) & " "

            Next

        End If

        functoret_alladdressofneg = strip

    End Function


    ''' <summary>
    ''' Looks up the device's interfaces whose next hop is deviceused and returns "ip#int_name" from
    ''' the first one. When nothing matches, no assignment runs and the function returns Nothing.
    ''' </summary>
    Private Function functo_retldpneighboripaddr(dev_id As Integer) As String
        Dim command1 As OleDbCommand
        Dim datareader1 As OleDbDataReader

        command1 = New OleDbCommand("select int_name,ip,next_hop_intname from " & riptbl & " where next_hop_devname=? and ref=" & dev_id, con)
        command1.Parameters.AddWithValue("@devname", If(deviceused, ""))

        datareader1 = command1.ExecuteReader

        If datareader1.HasRows Then
            datareader1.Read()
            functo_retldpneighboripaddr = datareader1(1) & "#" & datareader1(0)
        End If

        datareader1.Close()

    End Function


    ''' <summary>
    ''' Writes an interface table for deviceused into buffer1 from MPLS_prot_det. If the device name
    ''' is not found, devid stays 0 and that number is queried.
    ''' </summary>
    Private Sub mpls_interface_det()
        Dim strcommand, sbmp1, strtempip, strtmpdevname As String
        Dim strcommand1 As OleDbCommand
        Dim readerdata As OleDbDataReader
        Dim intenabled As Boolean
        Dim strldpstat, strstrtyp As String
        Dim devid As Integer
        Dim intvalue As Integer
        Dim devidcommand As OleDbCommand
        Dim devnoreader As OleDbDataReader

        devidcommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        devidcommand.Parameters.AddWithValue("@devname", If(deviceused, ""))

        devnoreader = devidcommand.ExecuteReader

        If devnoreader.HasRows Then
            devnoreader.Read()
            devid = devnoreader(0)

        End If

        devnoreader.Close()

        strcommand1 = New OleDbCommand("select * from MPLS_prot_det where dev_num=" & devid, con)
        readerdata = strcommand1.ExecuteReader

        If readerdata.HasRows Then

            strstrtyp = "Interface             IP          Tunnel  Operational"

            While (readerdata.Read = True)

                strtempip = readerdata(1)
                strtempip = functocheck_waninterfaces(strtempip)
                intenabled = readerdata(2)
                ' Null protocol is treated as "", which gives the plain "Yes" row.
                strldpstat = IIf(IsDBNull(readerdata(3)), "", readerdata(3))

                ' Only enabled interfaces appear. Any protocol other than empty or "ldp", and any
                ' disabled row, is left out, so the result can be the header alone.
                If intenabled = True And strldpstat = "" Then
                    strstrtyp = strstrtyp & vbNewLine & strtempip & Space(22 - Len(strtempip)) & "Yes         No        Yes"
                ElseIf intenabled = True And strldpstat = "ldp" Then
                    strstrtyp = strstrtyp & vbNewLine & strtempip & Space(22 - Len(strtempip)) & "Yes (ldp)   No        Yes"
                End If

            End While

            readerdata.Close()

        Else
            ' Shown only when the device has no MPLS_prot_det rows at all.
            strstrtyp = "MPLS is not configured on the interface or MPLS protocol LDP is not configured"
            readerdata.Close()
        End If

        buffer1 = strstrtyp & vbNewLine

    End Sub

    ''' <summary>
    ''' When frame-relay map rows exist for deviceused and interface_type, writes the interface and
    ''' each subinterface as configuration text into buffer1 and returns True. Otherwise it returns
    ''' False and leaves buffer1 unchanged.
    ''' </summary>
    Private Function condtocheck_encapsulation_isframe_relay(showquery As String) As Boolean

        Dim answer As Boolean
        Dim readerdata As OleDbDataReader
        Dim chk As Boolean
        Dim strsubintnum As Integer
        Dim subintname, strsubintip, strsubipmask, strdlcino, strdescrp, strencapvaltocheck As String
        Dim strsubipmask1, strintname As String
        Dim strsubipadd21 As String
        Dim _strsubip, _strsubmask, shutdownadmin As String
        strdlcino = ""
        Dim dttble As DataTable
        Dim cmd As OleDbDataAdapter

        dttble = New DataTable()

        answer = False

        ' Joins device to interface through dev_no = ref, and interface to map rows through
        ' int_index = ref, giving one row per mapped subinterface.
        cmd = New OleDbDataAdapter("SELECT " & frmaptble & ".subint_num, " & frmaptble & ".subint_ip, " & frmaptble & ".subint_mask," & frmaptble & ".dlci_num," & frmaptble & ".shutdown," & frmaptble & ".description FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name =  ? ", con)
        cmd.SelectCommand.Parameters.AddWithValue("@devname", If(deviceused, ""))
        cmd.SelectCommand.Parameters.AddWithValue("@intname", If(interface_type, ""))

        cmd.Fill(dttble)

        If dttble.Rows.Count > 0 Then
            Dim comandsh As OleDbCommand
            Dim readershow As OleDbDataReader

            comandsh = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_name=?", con)
            comandsh.Parameters.AddWithValue("@devname", If(deviceused, ""))
            comandsh.Parameters.AddWithValue("@intname", If(interface_type, ""))

            readershow = comandsh.ExecuteReader

            readershow.Read()

            ' Column 4 of the SELECT * join is used as the main interface address. The first Read
            ' is not checked, so this relies on the row existing.
            strsubipadd21 = readershow(4)
            readershow.Close()


            buffer1 = "interface " & interface_type & vbNewLine
            buffer1 = buffer1 & "ip address " & strsubipadd21 & vbNewLine
            buffer1 = buffer1 & "encapsulation frame-relay" & vbNewLine
            buffer1 = buffer1 & "no shut" & vbNewLine
            buffer1 = buffer1 & "!"

            Dim dlci As String

            For Each row As DataRow In dttble.Rows

                strsubintnum = row.Item(0)
                _strsubip = row.Item(1)
                _strsubmask = row.Item(2)
                dlci = row.Item(3)
                chk = row.Item(4)
                strdescrp = row.Item(5)

                ' A subinterface number of -1 means the map row belongs to the main interface
                ' rather than a numbered point-to-point subinterface.
                If strsubintnum = -1 Then
                    subintname = interface_type & " Sub Interface NA"
                Else

                    subintname = interface_type & "." & strsubintnum & " Point-to-Point"

                End If

                If _strsubip = "UA" Then
                    _strsubip = "Unassigned"
                Else
                    _strsubip = _strsubip
                End If

                If _strsubmask = "UA" Then
                    _strsubmask = "Unassigned"
                Else
                    _strsubmask = _strsubmask
                End If

                ' DLCI "0" is shown as unassigned, in the same way as the "UA" fields above and
                ' below.
                If dlci = "0" Then
                    dlci = "Unassigned"
                Else
                    dlci = dlci
                End If


                ' The value in the shutdown column decides the line: False writes "shutdown" and
                ' True writes "no shut".
                If chk = False Then
                    shutdownadmin = "shutdown"
                Else
                    shutdownadmin = "no shut"
                End If

                If strdescrp = "UA" Then
                    strdescrp = "Unassigned"
                Else
                    strdescrp = strdescrp
                End If

                buffer1 = buffer1 & vbNewLine & "interface " & subintname
                buffer1 = buffer1 & vbNewLine & "description " & strdescrp
                buffer1 = buffer1 & vbNewLine & "ip address " & _strsubip & " mask address " & _strsubmask
                buffer1 = buffer1 & vbNewLine & "frame-relay interface-dlci " & dlci
                buffer1 = buffer1 & vbNewLine & shutdownadmin
                buffer1 = buffer1 & vbNewLine & "!"

            Next

            buffer1 = buffer1 & vbNewLine
            condtocheck_encapsulation_isframe_relay = True

        Else

            Dim readerdata2 As OleDbDataReader

            Dim command2 As OleDbCommand
            command2 = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            command2.Parameters.AddWithValue("@devname", If(deviceused, ""))
            command2.Parameters.AddWithValue("@intname", If(interface_type, ""))

            readerdata2 = command2.ExecuteReader

            If readerdata2.HasRows Then
                readerdata2.Read()
                strencapvaltocheck = readerdata2(0)
                readerdata2.Close()
                If strencapvaltocheck = "framerelay" Then
                    showquery = showquery & " framerelay"
                End If
            End If

            ' Returns False whether or not encap_short is "framerelay"; only the map rows above
            ' lead to True.
            condtocheck_encapsulation_isframe_relay = False
            readerdata2.Close()

        End If

        cmd.Dispose()

    End Function

    'pvst
    Private Sub proctosel_desport_forpvst()

        Dim strretpvalresult As String
        Dim strrootswitchname As String
        Dim arrstr() As String
        Dim readerdata As OleDbDataReader
        Dim strdevnam, strroottyp1 As String
        Dim intvlanum As Integer
        strrootswitchname = ""

        Dim strtmpvlannamr As String

        Dim command As OleDbCommand = New OleDbCommand("delete * from temppvst", con)
        ' The table is emptied before remove_redundant_connection runs and before any VLAN is
        ' processed.
        command.ExecuteNonQuery()

        remove_redundant_connection()

        Dim strdevcommand As OleDbCommand

        'get vlan num from pvst table
        strdevcommand = New OleDbCommand("select vlan_num,vlan_name from pvst_info where vlan_num<>0  and devname=? order by vlan_num ", con)
        strdevcommand.Parameters.AddWithValue("@devname", If(deviceused, ""))


        readerdata = strdevcommand.ExecuteReader

        While (readerdata.Read = True)

            intvlanum = readerdata(0)
            strtmpvlannamr = readerdata(1)

            ' The result is split on "#", and the root switch name is taken from the first field.
            strretpvalresult = functofind_rootswitchforpvst(intvlanum)


            arrstr = Split(strretpvalresult, "#")

            ' The name is taken only when the result has at least two fields. Otherwise the name
            ' from the previous VLAN, or "" for the first one, is passed on unchanged.
            If UBound(arrstr) > 0 Then
                strrootswitchname = arrstr(0)
            End If


            functofnddevid(strrootswitchname)

            If strrootswitchname <> "" Then

            End If

        End While

        readerdata.Close()

    End Sub

End Module
