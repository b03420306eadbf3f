' Builds spanning-tree status text from an OleDb database reached through the module connection
' con. The root-finders pick a root switch either per VLAN from pvst_info or for plain STP from
' stp_info. A row flagged root_switch=Yes wins outright; otherwise the lowest switch_priority
' wins, and a tie goes to the lowest MAC in switch_macaddr. Results pass between functions as
' '#'-joined strings, and the field order differs from one function to another, so callers read
' them by position. The display functions compare the root with deviceused to choose between the
' root form and the non-root form of the text. A VTP check compares deviceused's domain, password
' and trunk modes with a neighbouring device.
Imports System.Data.OleDb
Imports Newtonsoft
Imports Newtonsoft.Json.Schema


Partial Module modciscocp
    ''' <summary>
    ''' Builds the per-VLAN text for deviceused. If deviceused is the elected root, one pvst_info
    ''' row fills both the Root ID and Bridge ID sections. Otherwise the root's row, fetched through
    ''' functofindrootswitchdetforpvst, fills Root ID, and deviceused's own row and MAC fill Bridge
    ''' ID. When no root name is found, neither branch assigns the result, so Nothing is returned.
    ''' </summary>
    Private Function display_pvstinfo(ByVal spvlannum As Integer, ByVal spvlanname As String) As String

        Dim spvstresult As String
        Dim rtswdetfinal(), rtswdet As String
        Dim rootswdevname As String = ""
        Dim rootswmac As String = ""
        Dim helotime, maxage, fwdtime As Integer
        Dim switchpriority As Long
        ' Returns 'name#mac'. A VLAN with no pvst_info rows yields '#', which splits into two
        ' empty fields and leaves rootswdevname empty.
        rtswdet = functofind_rootswitchforpvst(spvlannum)
        rtswdetfinal = Split(rtswdet, "#")
        ' Guards the indexing: a string without '#' splits into a single element, so UBound is 0.
        If UBound(rtswdetfinal) > 0 Then
            rootswdevname = rtswdetfinal(0)
            rootswmac = rtswdetfinal(1)
        End If
        If rootswdevname <> "" Then
            ' The root form is chosen only when the elected root's name equals deviceused exactly.
            If rootswdevname = deviceused Then
                'fetch priority from database
                Dim pvstcmd As New OleDbCommand("select hello_time,max_age,forward_time,switch_priority from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                pvstcmd.Parameters.AddWithValue("@devname", rootswdevname)
                Dim pvstdr As OleDbDataReader = pvstcmd.ExecuteReader()
                If (pvstdr.HasRows) Then
                    pvstdr.Read()
                    helotime = pvstdr.Item(0)
                    ' A stored zero is treated as unset and replaced: hello 2 s, max age 20 s,
                    ' forward delay 15 s. For example, the row 0,0,0,24576 prints 2, 20 and 15
                    ' with priority 24576.
                    If helotime = 0 Then helotime = 2
                    maxage = pvstdr.Item(1)
                    If maxage = 0 Then maxage = 20
                    fwdtime = pvstdr.Item(2)
                    If fwdtime = 0 Then fwdtime = 15
                    switchpriority = pvstdr.Item(3)
                End If
                pvstdr.Close()
                ' Root form: the same priority and the root MAC appear under both Root ID and
                ' Bridge ID, and only this form has the 'This bridge is the root' line.
                spvstresult = spvlanname & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & switchpriority & vbCrLf & "        Address " & rootswmac & vbCrLf & "This bridge is the root" & vbCrLf & "Hello time " & helotime & " sec Max Age " & maxage & " sec Forward Delay " & fwdtime & " sec" & vbCrLf & "Bridge ID Priority " & switchpriority & vbCrLf & "        Address " & rootswmac & vbCrLf & "Hello time " & helotime & " sec Max Age " & maxage & " sec Forward Delay " & fwdtime & " sec" & vbCrLf & "[output omitted for brevity]"
                display_pvstinfo = spvstresult
                Exit Function
            Else
                Dim resultstr As String = ""
                Dim rtswdet1 As String
                Dim pvstcmd As OleDbCommand
                Dim pvstdr As OleDbDataReader
                Dim rootswpriority As Long
                Dim finalmacaddr As String

                ' The Bridge ID address is deviceused's own MAC; it stays empty if switch_macaddr
                ' has no row for it.
                pvstcmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                pvstcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                finalmacaddr = ""
                pvstdr = pvstcmd.ExecuteReader
                If pvstdr.HasRows Then
                    pvstdr.Read()
                    finalmacaddr = pvstdr.Item(0)
                End If
                pvstdr.Close()

                ' Here the priority is the first column, unlike the query in the root branch, so
                ' the Item indexes shift by one.
                pvstcmd = New OleDbCommand("select switch_priority,hello_time,max_age,forward_time from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                pvstcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
                pvstdr = pvstcmd.ExecuteReader
                If (pvstdr.HasRows) Then
                    pvstdr.Read()
                    rootswpriority = pvstdr.Item(0)
                    helotime = pvstdr.Item(1)
                    If helotime = 0 Then helotime = 2
                    maxage = pvstdr.Item(2)
                    If maxage = 0 Then maxage = 20
                    fwdtime = pvstdr.Item(3)
                    If fwdtime = 0 Then fwdtime = 15
                End If
                pvstdr.Close()

                ' The helper returns 'priority#hello#forward#maxage', so index 2 is the forward
                ' delay and index 3 is the max age. The text below prints index 3 under Max Age
                ' and index 2 under Forward Delay.
                rtswdet1 = functofindrootswitchdetforpvst(rootswdevname, spvlannum)
                Dim rswdecap() As String
                rswdecap = Split(rtswdet1, "#")
                ' The helper always returns four fields, so this holds. The Root ID address reuses
                ' rootswmac from the election, not a fresh lookup.
                If UBound(rswdecap) > 0 Then
                    resultstr = spvlanname & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                      "Root ID Priority " & rswdecap(0) & vbCrLf & "        Address " & rootswmac & vbCrLf & _
                      "Hello time " & rswdecap(1) & " sec" & " Max Age " & rswdecap(3) & " sec " & "Forward Delay " & rswdecap(2) & " sec" & vbCrLf & _
                      "Bridge ID Priority " & rootswpriority & vbCrLf & "        Address " & finalmacaddr & vbCrLf & _
                      "Hello time " & helotime & " sec" & " Max Age " & maxage & " sec " & "Forward Delay " & fwdtime & " sec" & vbCrLf & "[output omitted for brevity]"

                End If
                display_pvstinfo = resultstr
                Exit Function

            End If
        End If
    End Function
    ''' <summary>
    ''' Packs the pvst_info row of one device and VLAN as 'priority#hello#forward#maxage'. It is
    ''' declared As Object but returns a String. With no matching row nothing is defaulted, giving
    ''' '0#0#0#0'. A row 32768,0,15,0 gives '32768#2#15#20'.
    ''' </summary>
    Private Function functofindrootswitchdetforpvst(ByVal dev_name As String, ByVal vlannum As Integer) As Object
        Dim resultval As String
        Dim rootswdetcmd As OleDbCommand
        Dim rootswdetdr As OleDbDataReader
        Dim helotime, maxage, fwdtime As Integer
        Dim rootswitchpriority As Long
        rootswdetcmd = New OleDbCommand("select switch_priority,hello_time,forward_time,max_age from pvst_info where devname=? and vlan_num=" & vlannum, con)
        rootswdetcmd.Parameters.AddWithValue("@devname", If(dev_name, ""))
        rootswdetdr = rootswdetcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()
            rootswitchpriority = rootswdetdr.Item(0)
            helotime = rootswdetdr.Item(1)
            fwdtime = rootswdetdr.Item(2)
            maxage = rootswdetdr.Item(3)
            If helotime = 0 Then helotime = 2
            If maxage = 0 Then maxage = 20
            If fwdtime = 0 Then fwdtime = 15
        End If
        rootswdetdr.Close()
        resultval = CStr(rootswitchpriority) & "#" & CStr(helotime) & "#" & CStr(fwdtime) & "#" & CStr(maxage)
        functofindrootswitchdetforpvst = resultval

    End Function

    ''' <summary>
    ''' Elects the root of VLAN vlnum and returns 'name#mac'. A root_switch=Yes row ends the
    ''' election at once. Otherwise the lowest switch_priority wins, and a tie is broken by the
    ''' smallest MAC string. A VLAN with no rows returns '#'.
    ''' </summary>
    Private Function functofind_rootswitchforpvst(ByVal vlnum As Integer) As String
        ' Both arrays start with one slot and grow by one after each write, so the last slot is
        ' left empty and the loops below stop at UBound - 1.
        Dim rootswsetara(0), rootswsetara1(0) As String
        Dim rootswname As String
        Dim rootswmacaddr As String

        Dim switchcount, switchforloop, switchforloop1, switchidnum As Integer
        Dim funcfindswitchpriority As Long
        Dim rootswdetcmd, rootswdetcmd1 As OleDbCommand
        Dim rootswdetdr As OleDbDataReader
        Dim querystring1, resultstring, tempstr1 As String

        rootswname = ""
        rootswmacaddr = ""



        ' If several rows are flagged for the VLAN, only the first one read is used.
        rootswdetcmd = New OleDbCommand("select devnum,devname from pvst_info where root_switch=Yes and vlan_num=" & vlnum, con)


        rootswdetdr = rootswdetcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()


            rootswname = rootswdetdr.Item(1)


            ' The MAC comes from switch_macaddr; it is an empty string when the flagged switch has
            ' no row there.
            rootswmacaddr = find_macaddressof_switch(rootswname)
            resultstring = rootswname & "#" & rootswmacaddr
            rootswdetdr.Close()
            functofind_rootswitchforpvst = resultstring

            Exit Function
        Else
            rootswdetdr.Close()

            ' Matches every switch at the VLAN's lowest priority. Only the first row is read, and
            ' that row is final when there is no tie.
            querystring1 = "select devnum,devname,switch_priority from pvst_info where vlan_num=? and switch_priority=(select min(switch_priority) from pvst_info where vlan_num=" & vlnum & ")"
            rootswdetcmd = New OleDbCommand(querystring1, con)
            rootswdetcmd.Parameters.AddWithValue("@vlan_num", vlnum)

            rootswdetdr = rootswdetcmd.ExecuteReader()
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchidnum = rootswdetdr.Item(0)
                rootswname = rootswdetdr.Item(1)
                funcfindswitchpriority = rootswdetdr.Item(2)
            End If
            rootswdetdr.Close()


            ' Counts the switches sharing the lowest priority. Priorities 4096, 4096 and 32768
            ' give a count of 2. With no rows for the VLAN the priority stays 0, the count is 0,
            ' and both name and MAC stay empty.
            rootswdetcmd = New OleDbCommand("select count(switch_priority) from pvst_info where switch_priority=" & funcfindswitchpriority & " and vlan_num=" & vlnum, con)
            rootswdetdr = rootswdetcmd.ExecuteReader
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchcount = rootswdetdr.Item(0)
            End If
            rootswdetdr.Close()


            If switchcount <> 0 Then
                If switchcount > 1 Then
                    ' Collects the names of all tied switches; switchforloop1 counts how many were
                    ' read.
                    rootswdetcmd1 = New OleDbCommand("select devname from pvst_info where vlan_num=" & vlnum & " and switch_priority=?", con)
                    rootswdetcmd1.Parameters.AddWithValue("@switch_priority", funcfindswitchpriority)
                    rootswdetdr = rootswdetcmd1.ExecuteReader()
                    Do While rootswdetdr.Read()
                        rootswsetara(UBound(rootswsetara)) = rootswdetdr.Item(0)
                        ' Growing after each write keeps exactly one empty slot at the end,
                        ' whatever the number of rows.
                        ReDim Preserve rootswsetara(UBound(rootswsetara) + 1)
                        switchforloop1 += 1
                    Loop
                    rootswdetdr.Close()
                    ' This branch runs only when the read loop returns a single name even though
                    ' the count was above 1.
                    If switchforloop1 = 1 Then
                        rootswname = rootswsetara(0)
                        rootswdetcmd1 = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                        rootswdetcmd1.Parameters.AddWithValue("@dev_name", rootswname)
                        rootswdetdr = rootswdetcmd1.ExecuteReader()
                        If rootswdetdr.HasRows() Then
                            rootswdetdr.Read()
                            rootswmacaddr = rootswdetdr.Item(0)
                            rootswdetdr.Close()
                        End If
                    Else
                        ' Looks up each tied switch's MAC. A switch with no switch_macaddr row
                        ' leaves its slot unset, but the array still grows, so positions stay
                        ' aligned with rootswsetara.
                        For switchforloop = 0 To UBound(rootswsetara) - 1
                            rootswdetcmd1 = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                            rootswdetcmd1.Parameters.AddWithValue("@dev_name", rootswsetara(switchforloop))
                            rootswdetdr = rootswdetcmd1.ExecuteReader()
                            If rootswdetdr.HasRows() Then
                                rootswdetdr.Read()
                                rootswsetara1(UBound(rootswsetara1)) = rootswdetdr.Item(0)
                            End If
                            rootswdetdr.Close()
                            ReDim Preserve rootswsetara1(UBound(rootswsetara1) + 1)
                        Next
                        ' Keeps the smallest MAC by string comparison with <. For tied MACs '0002'
                        ' and '0001', '0001' wins.
                        rootswmacaddr = rootswsetara1(0)
                        For switchforloop = 0 To UBound(rootswsetara1) - 1
                            If rootswsetara1(switchforloop) < rootswmacaddr Then
                                rootswmacaddr = rootswsetara1(switchforloop)
                            End If
                        Next
                        ' Maps the winning MAC back to a device name. If several rows share that
                        ' MAC, the first row read decides.
                        rootswdetcmd = New OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
                        rootswdetcmd.Parameters.AddWithValue("@mac_addr", If(rootswmacaddr, ""))
                        rootswdetdr = rootswdetcmd.ExecuteReader
                        If rootswdetdr.HasRows Then
                            rootswdetdr.Read()
                            rootswname = rootswdetdr.Item(0)
                        End If
                        rootswdetdr.Close()

                    End If
                ElseIf switchcount = 1 Then
                    ' A single lowest-priority switch: the name from the earlier query stands, and
                    ' only its MAC is fetched.
                    rootswdetcmd1 = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                    rootswdetcmd1.Parameters.AddWithValue("@dev_name", rootswname)
                    rootswdetdr = rootswdetcmd1.ExecuteReader()
                    If rootswdetdr.HasRows() Then
                        rootswdetdr.Read()
                        rootswmacaddr = rootswdetdr.Item(0)
                    End If
                    rootswdetdr.Close()
                End If
            End If
            ' The result has the same 'name#mac' shape as the flagged-root path, so
            ' display_pvstinfo splits both the same way.
            tempstr1 = rootswname & "#" & rootswmacaddr
            functofind_rootswitchforpvst = tempstr1
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Builds the non-root STP text for deviceused under a fixed VLAN0001 header. Root ID fields
    ''' come from functofindrootswitchdet, and Bridge ID fields come from deviceused's stp_info row
    ''' and its MAC.
    ''' </summary>
    Private Function functoret_spanningtreeswitchdet1() As String

        Dim final1 As String
        Dim rootswmacaddr As String = ""

        Dim spswitchhellotime, spswitchmaxage, spswitchfwdtime As Integer
        Dim spswitchdetcmd As OleDbCommand
        Dim spswitchdetdr As OleDbDataReader
        Dim stpswdev As String
        Dim rootswdetfinal() As String
        Dim rootswdetails As String
        Dim switchpriority As Long

        final1 = ""
        rootswmacaddr = ""

        rootswmacaddr = find_macaddressof_switch(deviceused)

        spswitchdetcmd = New OleDbCommand("select switch_priority,hello_time,max_age,forward_time from stp_info where devname=?", con)
        spswitchdetcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))


        spswitchdetdr = spswitchdetcmd.ExecuteReader
        ' With no stp_info row for deviceused, the Bridge ID priority and timers print as 0,
        ' because the 2/20/15 defaults apply only to a row that was found.
        If (spswitchdetdr.HasRows) Then
            spswitchdetdr.Read()
            switchpriority = spswitchdetdr.Item(0)
            spswitchhellotime = spswitchdetdr.Item(1)
            If spswitchhellotime = 0 Then spswitchhellotime = 2
            spswitchmaxage = spswitchdetdr.Item(2)
            If spswitchmaxage = 0 Then spswitchmaxage = 20
            spswitchfwdtime = spswitchdetdr.Item(3)
            If spswitchfwdtime = 0 Then spswitchfwdtime = 15
        End If
        spswitchdetdr.Close()


        ' The helper returns 'mac#priority#hello#forward#maxage', so the split always gives five
        ' fields and the check below always passes. Index 4 goes under Max Age and index 3 under
        ' Forward Delay.
        rootswdetails = functofindrootswitchdet()
        rootswdetfinal = Split(rootswdetails, "#")
        If UBound(rootswdetfinal) > 0 Then
            stpswdev = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                "Root ID Priority " & rootswdetfinal(1) & vbCrLf & "        Address " & rootswdetfinal(0) & vbCrLf & "Hello time " & rootswdetfinal(2) & " sec Max Age " & rootswdetfinal(4) & " sec Forward Delay " & rootswdetfinal(3) & " sec" & vbCrLf & "Bridge ID Priority " & switchpriority & vbCrLf & "        Address " & rootswmacaddr & vbCrLf & "Hello time " & spswitchhellotime & " sec Max Age " & spswitchmaxage & " sec Forward Delay " & spswitchfwdtime & " sec"
            ' The body is followed by a CRLF, the trailing text and a final CRLF; final1 stays
            ' empty only when the split check fails.
            final1 = stpswdev
            stpswdev = "[output omitted for brevity]"
            final1 = final1 + vbCrLf & stpswdev & vbCrLf


        End If

        functoret_spanningtreeswitchdet1 = final1
    End Function
    ''' <summary>
    ''' Does not elect a root; it reads the root from tempstp's rootswitch flag, taking the first
    ''' flagged row. With no flagged row the lookups are skipped, giving '#0#0#0#0'. With a flagged
    ''' row but no stp_info row, the result is its MAC followed by four zeros.
    ''' </summary>
    Private Function functofindrootswitchdet() As String ' For find the root switch
        Dim rootswdevname As String = ""
        Dim rootswmac As String = ""
        Dim results As String
        Dim rootswcmd, rootswdetcmd As OleDbCommand
        Dim rootswdetdr, rootswdr As OleDbDataReader
        Dim rootsw_helotime, rootsw_fwdtime, rootsw_maxage As Integer
        Dim rootsw_priority As Long

        rootswcmd = New OleDbCommand("select devname from tempstp where rootswitch=Yes ", con)
        rootswdetdr = rootswcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()
            rootswdevname = rootswdetdr.Item(0)
        End If
        rootswdetdr.Close()
        If rootswdevname <> "" Then
            rootswdetcmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
            rootswdetcmd.Parameters.AddWithValue("@dev_name", rootswdevname)
            rootswdr = rootswdetcmd.ExecuteReader()
            If (rootswdr.HasRows) Then
                rootswdr.Read()
                rootswmac = rootswdr.Item(0)
            End If
            rootswdr.Close()
            ' The column order here is priority, hello, forward, max age, which is the order
            ' packed into the result.
            rootswdetcmd = New OleDbCommand("select switch_priority,hello_time,forward_time,max_age from stp_info where devname=?", con)
            rootswdetcmd.Parameters.AddWithValue("@devname", rootswdevname)
            rootswdr = rootswdetcmd.ExecuteReader()
            If (rootswdr.HasRows) Then
                rootswdr.Read()
                rootsw_priority = rootswdr.Item(0)
                rootsw_helotime = rootswdr.Item(1)
                rootsw_fwdtime = rootswdr.Item(2)
                rootsw_maxage = rootswdr.Item(3)
                ' Defaults are applied only when a row was read, so a missing row returns zeros.
                If rootsw_helotime = 0 Then rootsw_helotime = 2
                If rootsw_maxage = 0 Then rootsw_maxage = 20
                If rootsw_fwdtime = 0 Then rootsw_fwdtime = 15
            End If
            rootswdr.Close()
        End If
        results = rootswmac & "#" & rootsw_priority & "#" & rootsw_helotime & "#" & rootsw_fwdtime & "#" & rootsw_maxage
        functofindrootswitchdet = results


    End Function
    ''' <summary>
    ''' Formats swdevname as the root bridge of VLAN0001. Its stp_info priority and timers, together
    ''' with the MAC passed in by the caller, fill both Root ID and Bridge ID. A missing row leaves
    ''' every number at 0, not at the 2/20/15 defaults.
    ''' </summary>
    Private Function functoret_spanningtreeswitchdet(ByVal swdevname As String, ByVal sp_macaddr As String) As String

        Dim spswitchhellotime, spswitchmaxage, spswitchfwdtime As Integer
        Dim spswitchdetcmd As OleDbCommand
        Dim spswitchdetdr As OleDbDataReader
        Dim sp_switchdetails As String
        Dim switchpriority As Long

        spswitchdetcmd = New OleDbCommand("select hello_time,max_age,forward_time,switch_priority from stp_info where devname=?", con)
        spswitchdetcmd.Parameters.AddWithValue("@devname", If(swdevname, ""))

        sp_switchdetails = ""
        spswitchdetdr = spswitchdetcmd.ExecuteReader
        If (spswitchdetdr.HasRows) Then
            spswitchdetdr.Read()
            spswitchhellotime = spswitchdetdr.Item(0)
            If spswitchhellotime = 0 Then spswitchhellotime = 2
            spswitchmaxage = spswitchdetdr.Item(1)
            If spswitchmaxage = 0 Then spswitchmaxage = 20
            spswitchfwdtime = spswitchdetdr.Item(2)
            If spswitchfwdtime = 0 Then spswitchfwdtime = 15
            switchpriority = spswitchdetdr.Item(3)
        End If
        spswitchdetdr.Close()

        sp_switchdetails = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
         "Root ID Priority " & switchpriority & vbCrLf & "        Address " & sp_macaddr & vbCrLf & "This bridge is the root" & vbCrLf & "Hello time " & spswitchhellotime & " sec Max Age " & spswitchmaxage & " sec Forward Delay " & spswitchfwdtime & " sec" & vbCrLf & "Bridge ID Priority " & switchpriority & vbCrLf & "        Address " & sp_macaddr & vbCrLf & "Hello time " & spswitchhellotime & " sec Max Age " & spswitchmaxage & " sec Forward Delay " & spswitchfwdtime & " sec"
        Dim sp_switchdetails1 As String
        sp_switchdetails1 = sp_switchdetails
        sp_switchdetails = "[output omitted for brevity]"
        functoret_spanningtreeswitchdet = sp_switchdetails1 & vbCrLf & sp_switchdetails & vbCrLf

    End Function
    ''' <summary>
    ''' Returns the first switch_macaddr MAC for a device name, or an empty string when there is
    ''' none. A Nothing name is sent as an empty string.
    ''' </summary>
    Private Function find_macaddressof_switch(ByVal strswdevname As String) As String
        Dim spswmaccmd As OleDbCommand
        Dim spswmacdr As OleDbDataReader
        Dim strsw_macaddr1 As String = ""
        spswmaccmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
        spswmaccmd.Parameters.AddWithValue("@dev_name", If(strswdevname, ""))
        spswmacdr = spswmaccmd.ExecuteReader()
        If spswmacdr.HasRows Then
            spswmacdr.Read()
            strsw_macaddr1 = spswmacdr.Item(0)
        End If
        spswmacdr.Close()
        find_macaddressof_switch = strsw_macaddr1
    End Function
    ''' <summary>
    ''' This is the same election as the per-VLAN finder, but over all of stp_info. On a priority
    ''' tie, the tied switch with the lowest MAC in switch_macaddr wins.
    ''' </summary>
    Private Function functofind_rootswitch() As String
        Dim rootswname As String
        Dim rootswmacaddr As String

        Dim switchcount, switchidnum As Integer
        Dim funcfindswitchpriority As Long
        Dim rootswdetcmd As OleDbCommand
        Dim rootswdetdr As OleDbDataReader
        Dim querystring1, resultstring, tempstr1 As String

        rootswname = ""
        rootswmacaddr = ""


        ' As in the per-VLAN finder, the first root_switch=Yes row ends the election at once, here
        ' without any VLAN filter.
        rootswdetcmd = New OleDbCommand("select devnum,devname from stp_info where root_switch=Yes", con)


        rootswdetdr = rootswdetcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()


            rootswname = rootswdetdr.Item(1)

            rootswmacaddr = find_macaddressof_switch(rootswname)
            resultstring = rootswname & "#" & rootswmacaddr
            rootswdetdr.Close()
            functofind_rootswitch = resultstring

            Exit Function
        Else
            rootswdetdr.Close()

            ' Priorities are compared across every stp_info row, with no VLAN filter.
            querystring1 = "select devnum,devname,switch_priority from stp_info where switch_priority=(select min(switch_priority) from stp_info)"
            rootswdetcmd = New OleDbCommand(querystring1, con)

            rootswdetdr = rootswdetcmd.ExecuteReader()
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchidnum = rootswdetdr.Item(0)
                rootswname = rootswdetdr.Item(1)
                funcfindswitchpriority = rootswdetdr.Item(2)
            End If
            rootswdetdr.Close()


            ' When stp_info has no rows, the priority stays 0, the count is 0, and the result is
            ' '#'.
            rootswdetcmd = New OleDbCommand("select count(switch_priority) from stp_info where switch_priority=" & funcfindswitchpriority, con)
            rootswdetdr = rootswdetcmd.ExecuteReader
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchcount = rootswdetdr.Item(0)
            End If
            rootswdetdr.Close()


            If switchcount <> 0 Then
                If switchcount > 1 Then
                    ' The tie-break runs in SQL. The innermost select lists the devices at the
                    ' lowest priority, min(mac_addr) picks the lowest of their MACs, and the outer
                    ' select returns the device carrying that MAC; only its first row is read.
                    rootswdetcmd = New OleDbCommand("select dev_name,mac_addr from switch_macaddr where mac_addr=(select min(mac_addr) from switch_macaddr where dev_name in (select devname from stp_info where switch_priority=?))", con)
                    rootswdetcmd.Parameters.AddWithValue("@switch_priority", funcfindswitchpriority)
                    rootswdetdr = rootswdetcmd.ExecuteReader()
                    If rootswdetdr.HasRows Then
                        rootswdetdr.Read()
                        rootswname = rootswdetdr.Item(0)
                        rootswmacaddr = rootswdetdr.Item(1)
                    End If
                    rootswdetdr.Close()
                ElseIf switchcount = 1 Then
                    ' With a single winner, the name from the lowest-priority query stands and
                    ' only its MAC is looked up.
                    rootswmacaddr = find_macaddressof_switch(rootswname)
                End If
            End If
            tempstr1 = rootswname & "#" & rootswmacaddr
            functofind_rootswitch = tempstr1
            Exit Function
        End If


    End Function
    ''' <summary>
    ''' Returns True when deviceused's VTP domain and password match a neighbouring device and the
    ''' linking ports report 'trunk'. If the direct neighbour's mode is 'transparent', the
    ''' comparison uses a device one hop beyond it instead, and three trunk values must all be
    ''' 'trunk'.
    ''' </summary>
    Private Function vtpdomainpassmodecheck() As Boolean

        Dim nxtdevvtpdom, devicevtpdom, devicevtppass, nxtdevvtppass, nxtdevvtpmode As String
        Dim myvtpmode As String

        Dim nxtdevvtpdomain, nxtdevvtppassd As String

        Dim connectingport, nextdevname, nxtdevconnectingport, curdevinterface As String
        Dim nextdevinname, nxtdevinname As String
        Dim trunknxtdevice, deviceinterface As String
        Dim nxtdevinterface, nxtdevtrunkopmode, deviceotdtrunkmode As String
        Dim trunkopmode As String

        nxtdevvtpmode = ""
        nxtdevvtpdom = ""
        nxtdevvtpdomain = ""
        nxtdevvtppassd = ""
        devicevtpdom = ""
        nxtdevvtppass = ""
        nxtdevtrunkopmode = ""
        deviceotdtrunkmode = ""
        trunkopmode = ""
        nextdevname = ""
        curdevinterface = ""

        ' Find vtp mode, domain name and password of the device
        myvtpmode = fetch_vtpmode(deviceused)
        devicevtpdom = fetch_vtpdomainname(deviceused)
        devicevtppass = fetch_vtppass(deviceused)

        Dim vtpippathcmd As OleDbCommand
        Dim sshdr1 As OleDbDataReader

        ' Lists deviceused's links by joining rdevtble to riptbl and drops rows whose next hop is
        ' 'UA'. Each row gives the local port, the neighbour's name and the neighbour's port.
        vtpippathcmd = New OleDbCommand("SELECT " & "int_name" & "," & "next_hop_devname" & "," & "next_hop_intname" & "," & "next_hopip" & " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname <>'UA'", con)
        vtpippathcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        sshdr1 = vtpippathcmd.ExecuteReader()
        ' This Loop is for check vtp mode, domain name and password of the device
        Do While sshdr1.Read()
            connectingport = sshdr1.Item(0)
            nextdevname = sshdr1.Item(1)
            nxtdevconnectingport = sshdr1.Item(2)
            ' Trunk modes are stored per port under the port name plus '_trunk_opmode', so port
            ' Fa0/1 is looked up as 'Fa0/1_trunk_opmode'.
            curdevinterface = connectingport & "_trunk_opmode"
            nxtdevinterface = nxtdevconnectingport & "_trunk_opmode"
            ' Only neighbours whose fetch_deviceid returns 2 are read. Values are overwritten on
            ' each pass, so with several such neighbours the last one read is compared. If none
            ' qualifies, trunkopmode stays empty and the result is False.
            If fetch_deviceid(nextdevname) = 2 Then
                nxtdevvtpmode = fetch_vtpmode(nextdevname)
                nxtdevvtpdom = fetch_vtpdomainname(nextdevname)
                nxtdevvtppassd = fetch_vtppass(nextdevname)
                nxtdevtrunkopmode = fetch_trunkmode(nextdevname, nxtdevinterface)
                trunkopmode = fetch_trunkmode(deviceused, curdevinterface)

            End If
        Loop
        ' The reader must be closed before the next command runs on con.
        sshdr1.Close()

        'If Next hop is transparent mode then assign value to the connecting devices
        If nxtdevvtpmode = "transparent" Then
            vtpippathcmd = New OleDbCommand("SELECT " & "int_name" & "," & "next_hop_devname" & "," & "next_hop_intname" & "," & "next_hopip" & " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname <>'UA'", con)
            vtpippathcmd.Parameters.AddWithValue("@dev_name", If(nextdevname, ""))

            sshdr1 = vtpippathcmd.ExecuteReader()
            Do While sshdr1.Read()
                deviceinterface = sshdr1.Item(0)
                trunknxtdevice = sshdr1.Item(1)
                nxtdevinname = sshdr1.Item(2)
                nextdevinname = nxtdevinname & "_trunk_opmode"

                If fetch_deviceid(trunknxtdevice) = 2 Then
                    myvtpmode = fetch_vtpmode(nextdevname)
                    nxtdevvtpdomain = fetch_vtpdomainname(trunknxtdevice)
                    nxtdevvtppass = fetch_vtppass(trunknxtdevice)
                    deviceotdtrunkmode = fetch_trunkmode(trunknxtdevice, nextdevinname)
                End If
            Loop
            sshdr1.Close()
        End If
        ' return true if domain name, password and trunk modes match
        If nxtdevvtpmode = "transparent" Then
            If devicevtpdom = nxtdevvtpdomain And devicevtppass = nxtdevvtppass And (trunkopmode = "trunk" And deviceotdtrunkmode = "trunk" And nxtdevtrunkopmode = "trunk") Then
                vtpdomainpassmodecheck = True
                Exit Function
            Else
                vtpdomainpassmodecheck = False
                Exit Function
            End If
        Else
            ' Direct case: domain and password must equal the neighbour's, and both ends of the
            ' link must be 'trunk'.
            If devicevtpdom = nxtdevvtpdom And devicevtppass = nxtdevvtppassd And (nxtdevtrunkopmode = "trunk" And trunkopmode = "trunk") Then
                vtpdomainpassmodecheck = True
                Exit Function
            Else
                vtpdomainpassmodecheck = False
                Exit Function
            End If

        End If

    End Function
    ''' <summary>
    ''' Reads a per-device value from rvblestble, where each row is keyed by Config_Variable and
    ''' each device has its own column. It returns the first row's cell under the column whose name
    ''' matches strdevname ignoring case, or an empty string when no row or column matches. For
    ''' example, device 'SW1' matches a column named 'sw1'.
    ''' </summary>
    Private Function fetch_trunkmode(ByVal strdevname As String, ByVal trunken As String) As String
        Dim det As String
        Dim datatab As New DataTable
        fetch_trunkmode = ""
        Dim adap As New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        adap.SelectCommand.Parameters.AddWithValue("@Config_Variable", If(trunken, ""))
        adap.Fill(datatab)
        For Each row As DataRow In datatab.Rows
            For Each col As DataColumn In datatab.Columns

                If StrComp(col.ColumnName, strdevname, vbTextCompare) = 0 Then
                    det = row.Item(col)
                    fetch_trunkmode = det
                    Exit Function
                End If
            Next
        Next

    End Function

    ''' <summary>
    ''' Returns the first column of the first device row with this Device_Name, or 0 when no row
    ''' matches; callers compare the result with 2.
    ''' </summary>
    Private Function fetch_deviceid(ByVal nxtdev As String) As Integer
        Dim devidcmd As OleDbCommand
        Dim sshdr As OleDbDataReader
        Dim nxtdevid As Integer
        devidcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
        devidcmd.Parameters.AddWithValue("@Device_Name", If(nxtdev, ""))
        sshdr = devidcmd.ExecuteReader()
        If sshdr.HasRows Then
            sshdr.Read()
            nxtdevid = sshdr.Item(0)
        End If
        sshdr.Close()
        fetch_deviceid = nxtdevid
    End Function
End Module
