' Turns parsed router configuration lines into rows of an OleDb database through the module
' connection con, with one procedure per command family: AAA and HTTP/transport flags, MPLS
' per-interface settings, route-map entries with their match and set clauses, BGP local
' preference, and BGP neighbor clear, shutdown and setup. Each procedure first resolves a numeric
' device key from the current device name in deviceused. It then splits the command into words,
' matches the leading keywords, and either updates an existing row or inserts a new one keyed by
' that number. Input comes from a passed line or module state (query_rec, scmds, interface_type,
' prompt, routmapname, aut_sysnum). Rejections are reported by setting response, not by a return
' value. Route-map match and set lines only change rows that an earlier route-map line inserted,
' and a neighbor peer-group line only fills rows that an earlier group line created.
Imports System.Data.OleDb
Partial Module modciscocp

    Private Sub procto_update_aaaservtable()
        ' Stays 0 when no device row matches deviceused, so the settings are then stored under
        ' dev_no 0.
        Dim devnum As Integer = 0
        Dim cmd As OleDbCommand
        Dim dtread As OleDbDataReader
        Dim rec1 As String()
        Dim interfacename As String = ""
        ' The device key is the first column of the matching device row. OleDb binds ?
        ' placeholders by position, so the parameter name is only a label.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dtread = cmd.ExecuteReader()
        If dtread.HasRows Then
            dtread.Read()
            devnum = dtread.Item(0)
        End If
        dtread.Close()
        ' Splitting on single spaces gives the word array that supplies the stored values, while
        ' the keyword tests below read scmds. UBound > 0 requires at least two words, so an empty
        ' or one-word line writes nothing.
        rec1 = Split(query_rec, " ")
        If UBound(rec1) > 0 Then
            ' Every branch follows the same pattern: it checks for an aaaservtbl row for this
            ' device and updates one column if found. Otherwise it inserts a row holding only
            ' dev_no and that column, so later commands fill further columns of the same row.
            If scmds(0) = "aaa" And scmds(1) = "new-model" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set aaanewmodel=true where dev_no=" & devnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    ' True is concatenated into the SQL text as the word True rather than bound as
                    ' a parameter.
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,aaanewmodel) values(" & devnum & "," & True & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "tacacs-server" And scmds(1) = "host" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set tacacshost=?,tacacskey=? where dev_no=" & devnum, con)
                    cmd.Parameters.AddWithValue("@tacacshost", rec1(2))
                    cmd.Parameters.AddWithValue("@tacacskey", If(UBound(rec1) > 3, rec1(4), ""))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,tacacshost,tacacskey) values(" & devnum & ",?,?)", con)
                    cmd.Parameters.AddWithValue("@tacacshost", rec1(2))
                    cmd.Parameters.AddWithValue("@tacacskey", If(UBound(rec1) > 3, rec1(4), ""))
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "aaa" And scmds(1) = "authentication" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set aaaauthen=? where dev_no=" & devnum, con)
                    cmd.Parameters.AddWithValue("@aaaauthen", rec1(3))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,aaaauthen) values(" & devnum & ",?)", con)
                    cmd.Parameters.AddWithValue("@aaaauthen", rec1(3))
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "aaa" And scmds(1) = "authorization" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set aaaauthor=? where dev_no=" & devnum, con)
                    cmd.Parameters.AddWithValue("@aaaauthor", rec1(3))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,aaaauthor) values(" & devnum & ",?)", con)
                    cmd.Parameters.AddWithValue("@aaaauthor", rec1(3))
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "username" And scmds(2) = "privilege" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set user_name=?,user_pass=?,previlege=? where dev_no=" & devnum, con)
                    cmd.Parameters.AddWithValue("@user_name", rec1(1))
                    cmd.Parameters.AddWithValue("@user_pass", rec1(5))
                    cmd.Parameters.AddWithValue("@previlege", rec1(3))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,user_name,user_pass,previlege) values(" & devnum & ",?,?,?)", con)
                    cmd.Parameters.AddWithValue("@user_name", rec1(1))
                    cmd.Parameters.AddWithValue("@user_pass", rec1(5))
                    cmd.Parameters.AddWithValue("@previlege", rec1(3))
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "server" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set httpserv=true where dev_no=" & devnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,httpserv) values(" & devnum & "," & True & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "secure-server" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set httpsecserv=true where dev_no=" & devnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,httpsecserv) values(" & devnum & "," & True & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "authentication" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set httpauthen=true where dev_no=" & devnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,httpauthen) values(" & devnum & "," & True & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "transport" And scmds(1) = "input" And scmds(2) = "telnet" And scmds(3) = "" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set telnetinput=true where dev_no=" & devnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,telnetinput) values(" & devnum & "," & True & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            ElseIf scmds(0) = "transport" And scmds(1) = "input" And scmds(2) = "telnet" And scmds(3) = "ssh" Then
                cmd = New OleDbCommand("select * from aaaservtbl where dev_no=" & devnum, con)
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update aaaservtbl set telnetinputssh=true where dev_no=" & devnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into aaaservtbl(dev_no,telnetinputssh) values(" & devnum & "," & True & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                dtread.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same device lookup as the AAA procedure. MPLS rows are keyed by device number plus interface
    ''' name, and their existence is tested through checkintnamefordevexists.
    ''' </summary>
    Private Sub procto_update_mplstable()
        Dim devnum As Integer = 0
        Dim cmd As OleDbCommand
        Dim rec1 As String()
        Dim interfacename As String = ""
        Dim dtread As OleDbDataReader


        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dtread = cmd.ExecuteReader()
        If dtread.HasRows Then
            dtread.Read()
            devnum = dtread.Item(0)
        End If
        dtread.Close()
        rec1 = Split(query_rec, " ")
        If UBound(rec1) > 0 Then
            ' Marks MPLS as enabled on the interface currently held in interface_type. It inserts
            ' the (device, interface) row the first time and flips mplsen on later calls.
            If scmds(0) = "mpls" And scmds(1) = "ip" Then
                If (checkintnamefordevexists(devnum, interface_type) = False) Then
                    cmd = New OleDbCommand("insert into MPLS_prot_det(dev_num,interface_name,mplsen) values(" & devnum & ",?," & True & ")", con)
                    cmd.Parameters.AddWithValue("@interface_name", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("update MPLS_prot_det set mplsen=true where interface_name=? and dev_num=" & devnum, con)
                    cmd.Parameters.AddWithValue("@interface_name", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                End If
            ElseIf scmds(0) = "mpls" And rec1(1) = "label" And prompt = "(config-if)#" Then
                If (checkintnamefordevexists(devnum, interface_type) = False) Then
                    cmd = New OleDbCommand("insert into MPLS_prot_det(dev_num,interface_name,mpls_protocol) values(" & devnum & ",?,?)", con)
                    cmd.Parameters.AddWithValue("@interface_name", If(interface_type, ""))
                    cmd.Parameters.AddWithValue("@mpls_protocol", If(scmds(3), ""))
                    cmd.ExecuteNonQuery()
                Else
                    ' Parameters are added in placeholder order, protocol then interface name,
                    ' because OleDb matches ? positionally, not by name.
                    cmd = New OleDbCommand("update MPLS_prot_det set mpls_protocol =? where interface_name=? and dev_num=" & devnum, con)
                    cmd.Parameters.AddWithValue("@mpls_protocol", If(scmds(3), ""))
                    cmd.Parameters.AddWithValue("@interface_name", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                End If
            ElseIf scmds(0) = "mpls" And scmds(1) = "label" And prompt = "(config)#" Then
                cmd = New OleDbCommand("select int_name from " & riptbl & " where ref=" & devnum, con)
                dtread = cmd.ExecuteReader()
                While dtread.Read
                    interfacename = dtread.Item(0)
                    If (checkintnamefordevexists(devnum, interfacename) = False) Then
                        cmd = New OleDbCommand("insert into MPLS_prot_det(dev_num,interface_name,mpls_protocol) values(" & devnum & ",?,?)", con)
                        cmd.Parameters.AddWithValue("@interface_name", If(interfacename, ""))
                        cmd.Parameters.AddWithValue("@mpls_protocol", If(scmds(3), ""))
                        cmd.ExecuteNonQuery()
                    Else
                        cmd = New OleDbCommand("update MPLS_prot_det set mpls_protocol =? where interface_name=? and dev_num=" & devnum, con)
                        cmd.Parameters.AddWithValue("@mpls_protocol", If(scmds(3), ""))
                        cmd.Parameters.AddWithValue("@interface_name", If(interfacename, ""))
                        cmd.ExecuteNonQuery()
                    End If
                End While
                ' Closed only after the loop, because the reader supplies the interface names for
                ' every iteration.
                dtread.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when MPLS_prot_det already has at least one row for this interface name and
    ''' device number, which lets callers choose between UPDATE and INSERT. A Nothing name is
    ''' matched as an empty string.
    ''' </summary>
    Private Function checkintnamefordevexists(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim cmd As OleDbCommand
        Dim dtread As OleDbDataReader
        cmd = New OleDbCommand("select * from MPLS_prot_det  where interface_name=? and dev_num=" & intdev_num, con)
        cmd.Parameters.AddWithValue("@interface_name", If(strintname, ""))
        dtread = cmd.ExecuteReader()
        ' HasRows is captured before Close so the answer survives the reader being released.
        Dim blnexists As Boolean = dtread.HasRows
        dtread.Close()
        If (blnexists) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' For "route-map NAME ACTION SEQ" the name is word 1, the action word 2 and the sequence word
    ''' 3. Without action or sequence number the line is taken as permit, sequence 10.
    ''' </summary>
    Private Sub procto_update_routmaptbl(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim rec() As String
        ' The key comes from findbgpnegdevid for the current device and is written into ref, which
        ' the match and set procedure later uses to find these rows.
        Dim refdevnum As Integer = findbgpnegdevid(deviceused)
        Dim permitorder As Boolean

        rec = Split(qrec)
        ' For example, "route-map M1" becomes "route-map M1 permit" and then "route-map M1 permit
        ' 10". "route-map M1 deny" only gets the sequence added.
        If UBound(rec) = 1 Then rec = Split(qrec & " permit")
        If UBound(rec) = 2 Then rec = Split(Join(rec) & " 10")
        If UBound(rec) > 0 Then
            If rec(0) = "route-map" Then
                ' Any action word other than permit, such as deny, is stored as False.
                If rec(2) = "permit" Then
                    permitorder = True
                Else
                    permitorder = False
                End If
                ' Always inserts with no existence check, so repeating the same route-map line
                ' adds another row with the same name and sequence.
                cmd = New OleDbCommand("insert into rout_map_tbl(routmap_name,seq_num,permit,ref) values(?,?," & permitorder & "," & refdevnum & ")", con)
                cmd.Parameters.AddWithValue("@routmap_name", rec(1))
                cmd.Parameters.AddWithValue("@seq_num", rec(3))
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies a match or set clause to the route map named by routmapname. The WHERE filter uses
    ''' name and device only, so every sequence entry of that map receives the value, and nothing
    ''' changes if no route-map row was inserted earlier.
    ''' </summary>
    Private Sub proctoupdate_routmap_match(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim rec() As String
        Dim refdevnum As Integer = findbgpnegdevid(deviceused)
        rec = Split(qrec)
        ' And evaluates every operand, so rec(2) is read on the first test for any line; lines are
        ' expected to have at least three words.
        If UBound(rec) > 0 Then
            ' For example, "match ip address 10" writes 10 from word 3 into acclist_num. The ip
            ' forms are told apart by word 2 (address or next-hop).
            If rec(0) = "match" And rec(1) = "ip" And rec(2) = "address" Then
                cmd = New OleDbCommand("update rout_map_tbl set acclist_num=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@acclist_num", rec(3))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "match" And rec(1) = "metric" Then
                cmd = New OleDbCommand("update rout_map_tbl set metric=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@metric", rec(2))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "match" And rec(1) = "ip" And rec(2) = "next-hop" Then
                cmd = New OleDbCommand("update rout_map_tbl set nexthop_ipadd=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@nexthop_ipadd", rec(3))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "match" And rec(1) = "interface" Then
                cmd = New OleDbCommand("update rout_map_tbl set int_name=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@int_name", rec(2))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "interface" Then
                cmd = New OleDbCommand("update rout_map_tbl set intname_set=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@intname_set", rec(2))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "ip" And rec(2) = "next-hop" Then
                cmd = New OleDbCommand("update rout_map_tbl set nexthop_ipaddset=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@nexthop_ipaddset", rec(3))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "metric" Then
                cmd = New OleDbCommand("update rout_map_tbl set metric_set=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@metric_set", rec(2))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "weight" Then
                cmd = New OleDbCommand("update rout_map_tbl set weight_set=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@weight_set", rec(2))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "local-preference" Then
                cmd = New OleDbCommand("update rout_map_tbl set localpref_set=? where routmap_name=? and ref=" & refdevnum, con)
                cmd.Parameters.AddWithValue("@localpref_set", rec(2))
                cmd.Parameters.AddWithValue("@routmap_name", If(routmapname, ""))
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes word 3 as local_pref on this device's BGP row (nw_protocol 'b'). For "bgp default
    ''' local-preference 200" that is 200, so the line needs four words.
    ''' </summary>
    Private Sub proc_to_updatebgptbl(ByVal qrec As String)
        Dim rec() As String
        Dim cmd As OleDbCommand
        Dim refdevnum As Integer = findbgpnegdevid(deviceused)

        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            cmd = New OleDbCommand("update " & bgpiptbl & " set local_pref=? where ref=" & refdevnum & " and nw_protocol='b'", con)
            cmd.Parameters.AddWithValue("@local_pref", rec(3))
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Clears stored BGP neighbors only when the AS number in effect (aut_sysnum) equals the one
    ''' recorded for this device. Otherwise it only sets response.
    ''' </summary>
    Private Sub proc_to_resetneighbor(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim dtread As OleDbDataReader
        Dim rec() As String
        ' Stays 0 when the device has no BGP row, so the check then passes only if aut_sysnum is
        ' also 0.
        Dim fileaut_sysnum As Long
        Dim refdevnum As Integer = findbgpnegdevid(deviceused)
        cmd = New OleDbCommand("select as_number from " & bgpiptbl & " where nw_protocol='b' and ref=" & refdevnum, con)
        dtread = cmd.ExecuteReader()
        If dtread.HasRows Then
            dtread.Read()
            fileaut_sysnum = dtread.Item(0)
        End If
        dtread.Close()
        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            If aut_sysnum = fileaut_sysnum Then
                ' OrElse stops before rec(3) when the line has fewer than four words. Both that
                ' case and a * fourth word delete every neighbor row of the device, while any
                ' other fourth word deletes only the neighbor with that IP.
                If UBound(rec) < 3 OrElse rec(3) = "*" Then
                    cmd = New OleDbCommand("delete * from bgp_negtbl where ref=" & refdevnum, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("delete from bgp_negtbl where neg_ip=? and ref=" & refdevnum, con)
                    cmd.Parameters.AddWithValue("@neg_ip", rec(3))
                    cmd.ExecuteNonQuery()
                End If
            Else
                response = "Check the autonomous system number of this device"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Shuts down a BGP neighbor or a whole peer group by setting shutdown=1. The device key here
    ''' comes from the first column of the bgpdevtbl row for deviceused, not from findbgpnegdevid.
    ''' </summary>
    Private Sub proc_to_disneighbor(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim dtread As OleDbDataReader
        Dim rec() As String
        Dim refnum As Integer
        Dim strnegip As String
        Dim intcharcntr As Integer

        cmd = New OleDbCommand("SELECT * from " & bgpdevtbl & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dtread = cmd.ExecuteReader()
        If dtread.HasRows Then
            dtread.Read()
            refnum = dtread.Item(0)
        End If
        dtread.Close()
        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            ' InStr returns a 1-based position or 0. A dot anywhere in word 1 makes it an IP
            ' address; otherwise it is taken as a peer-group name.
            intcharcntr = InStr(rec(1), ".")
            If intcharcntr > 0 Then
                strnegip = checkbgpnegipexists(rec(1), refnum)
                ' The IP is accepted only when checkbgpnegipexists returns something other than an
                ' empty string or "UA".
                If strnegip <> "" And strnegip <> "UA" Then
                    cmd = New OleDbCommand("update bgp_negtbl set shutdown=1 where ref=" & refnum & " and neg_ip=?", con)
                    cmd.Parameters.AddWithValue("@neg_ip", rec(1))
                    cmd.ExecuteNonQuery()
                Else
                    response = "Neighbor ip doesn' match"
                End If
            Else
                ' The existence check comes first so an unknown group produces a message instead
                ' of a silent no-op update. When the group exists, every row of the group is shut
                ' down.
                cmd = New OleDbCommand("select * from bgp_negtbl where peer_grpname=? and ref=" & refnum, con)
                cmd.Parameters.AddWithValue("@peer_grpname", rec(1))
                dtread = cmd.ExecuteReader()
                If dtread.HasRows Then
                    cmd = New OleDbCommand("update bgp_negtbl set shutdown=1 where ref=" & refnum & " and peer_grpname=?", con)
                    cmd.Parameters.AddWithValue("@peer_grpname", rec(1))
                    cmd.ExecuteNonQuery()
                Else
                    response = "Peer group name doesn't exist"
                End If
                dtread.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Configures a BGP neighbor from a "neighbor X ..." style line. An IP in word 1 needs
    ''' checkbgpnegipexists to accept it, and word 2 then selects the password, remote-as,
    ''' peer-group or weight action.
    ''' </summary>
    Private Sub proc_toset_neighborconn(ByVal qrec As String)
        Dim rec() As String
        Dim cmd As OleDbCommand
        Dim refdevnum As Integer = findbgpnegdevid(deviceused)
        Dim intcharcntr As Integer
        Dim strnegip As String
        Dim neg_asnum As Integer
        Dim refnegdevnum As Integer
        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            intcharcntr = InStr(rec(1), ".")
            If intcharcntr > 0 Then
                strnegip = checkbgpnegipexists(rec(1), refdevnum)
                If strnegip <> "" And strnegip <> "UA" Then
                    ' The string returned for the neighbor IP is resolved to a device key so the
                    ' remote-as check can run against the neighbor device.
                    refnegdevnum = findbgpnegdevid(strnegip)
                    If rec(2) = "password" Then
                        ' Always inserts a new row holding only the IP and password, even when a
                        ' row for this neighbor already exists.
                        cmd = New OleDbCommand("insert into bgp_negtbl(neg_ip,neg_pass,ref) values(?,?," & refdevnum & ")", con)
                        cmd.Parameters.AddWithValue("@neg_ip", rec(1))
                        cmd.Parameters.AddWithValue("@neg_pass", rec(3))
                        cmd.ExecuteNonQuery()
                    ElseIf rec(2) = "remote-as" Then
                        ' Word 3 is implicitly converted to Integer. Non-numeric text raises an
                        ' exception before condtocheckremoteas is reached.
                        neg_asnum = rec(3)
                        If condtocheckremoteas(refnegdevnum, neg_asnum) = True Then
                            cmd = New OleDbCommand("insert into bgp_negtbl(neg_ip,neg_asnum,ref,neg_conn) values(?,?," & refdevnum & "," & True & ")", con)
                            cmd.Parameters.AddWithValue("@neg_ip", rec(1))
                            cmd.Parameters.AddWithValue("@neg_asnum", rec(3))
                            cmd.ExecuteNonQuery()
                        Else
                            response = "This autonomous system number doesn't exist"
                        End If
                    ElseIf rec(2) = "peer-group" Then
                        If check_for_peergroupname(rec(3)) = True Then
                            cmd = New OleDbCommand("update bgp_negtbl set neg_ip=? where ref=" & refdevnum & " and peer_grpname=?", con)
                            cmd.Parameters.AddWithValue("@neg_ip", rec(1))
                            cmd.Parameters.AddWithValue("@peer_grpname", rec(3))
                            cmd.ExecuteNonQuery()
                        Else
                            response = "Peer group name doesn't exist,first configure the peer"
                        End If
                    ElseIf rec(2) = "weight" Then
                        ' Weight is the only action here that updates an existing neighbor row,
                        ' and it inserts a new row when check_for_negip finds none.
                        If check_for_negip(rec(1), refdevnum) = True Then
                            cmd = New OleDbCommand("update bgp_negtbl set weight=? where neg_ip=? and ref=" & refdevnum, con)
                            cmd.Parameters.AddWithValue("@weight", rec(3))
                            cmd.Parameters.AddWithValue("@neg_ip", rec(1))
                            cmd.ExecuteNonQuery()
                        Else
                            cmd = New OleDbCommand("insert into bgp_negtbl(neg_ip,weight,ref) values(?,?," & refdevnum & ")", con)
                            cmd.Parameters.AddWithValue("@neg_ip", rec(1))
                            cmd.Parameters.AddWithValue("@weight", rec(3))
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                Else
                    response = "Neighbor ip doesn't match or check the AS number of this router"
                End If
            Else
                ' A word without a dot creates a peer-group row with only the name and device key.
                ' Later peer-group and shutdown lines look up that row by name.
                cmd = New OleDbCommand("insert into bgp_negtbl(peer_grpname,ref) values(?," & refdevnum & ")", con)
                cmd.Parameters.AddWithValue("@peer_grpname", rec(1))
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
End Module
