Imports System.Data.OleDb
Partial Module modciscocp

    ''' <summary>
    ''' Stores one AAA, TACACS, local user, HTTP server or telnet transport setting in aaaservtbl
    ''' for the device named by deviceused. The command comes from the module fields query_rec and
    ''' scmds, not from a parameter. At most one branch of the If/ElseIf chain runs per call, and a
    ''' command that matches none of them writes nothing.
    ''' </summary>
    Private Sub procto_update_aaaservtable()
        Dim cmd As OleDbCommand
        Dim qstring As String
        Dim dr As OleDbDataReader
        Dim firstword() As String
        Dim fdevnum As Integer = 0
        ' The device number is column 0 of the first row matching deviceused. With no match
        ' fdevnum stays 0, and the rows below are written under dev_no 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        dr = cmd.ExecuteReader()
        ' Only one row is read. If several rdevtble rows share the name, the first one the
        ' provider returns supplies the device number.
        If dr.HasRows() Then
            dr.Read()
            fdevnum = CInt(dr(0))
        End If
        dr.Close()
        ' The branches below test scmds but take their values from firstword, so both must hold
        ' the same words at the same indices. Split on a single space turns a double space into an
        ' empty word and shifts every later index.
        firstword = Split(query_rec, " ")
        ' A line of a single word leaves UBound at 0 and skips every branch, so nothing is
        ' written.
        If UBound(firstword) > 0 Then
            ' Each branch is an upsert on aaaservtbl keyed by dev_no. It updates the existing
            ' device row, otherwise it inserts one with only this field set. The flag True is
            ' concatenated into the SQL as text.
            If scmds(0) = "aaa" And scmds(1) = "new-model" Then
                ' This select only tests whether the device already has a row, through HasRows; no
                ' column is read from it. fdevnum is an Integer, so it is concatenated without
                ' quotes.
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    qstring = "update aaaservtbl set aaanewmodel=true where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                Else
                    ' Concatenating True into a String gives the text "True". With fdevnum 5 the
                    ' SQL becomes "insert into aaaservtbl(dev_no,aaanewmodel) values(5,True)".
                    qstring = "insert into aaaservtbl(dev_no,aaanewmodel) values(" & fdevnum & "," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "tacacs-server" And scmds(1) = "host" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    ' OLE DB binds ? placeholders by position, not by name, so the AddWithValue
                    ' calls must stay in the order of the ? marks: host first, then key.
                    qstring = "update aaaservtbl set tacacshost=?,tacacskey=? where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@tacacshost", firstword(2))
                    cmd.Parameters.AddWithValue("@tacacskey", If(UBound(firstword) > 3, firstword(4), ""))
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,tacacshost,tacacskey) values(" & fdevnum & ",?,?)"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@tacacshost", firstword(2))
                    cmd.Parameters.AddWithValue("@tacacskey", If(UBound(firstword) > 3, firstword(4), ""))
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "aaa" And scmds(1) = "authentication" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    qstring = "update aaaservtbl set aaaauthen=? where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@aaaauthen", firstword(3))
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,aaaauthen) values(" & fdevnum & ",?)"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@aaaauthen", firstword(3))
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "aaa" And scmds(1) = "authorization" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    qstring = "update aaaservtbl set aaaauthor=? where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@aaaauthor", firstword(3))
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,aaaauthor) values(" & fdevnum & ",?)"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@aaaauthor", firstword(3))
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "username" And scmds(2) = "privilege" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    ' The row is keyed only by dev_no, so each device holds one user. A later
                    ' username line overwrites the name, password and level stored by an earlier
                    ' one.
                    qstring = "update aaaservtbl set user_name=?,user_pass=?,previlege=? where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@user_name", firstword(1))
                    cmd.Parameters.AddWithValue("@user_pass", firstword(5))
                    cmd.Parameters.AddWithValue("@previlege", firstword(3))
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,user_name,user_pass,previlege) values(" & fdevnum & ",?,?,?)"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@user_name", firstword(1))
                    cmd.Parameters.AddWithValue("@user_pass", firstword(5))
                    cmd.Parameters.AddWithValue("@previlege", firstword(3))
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "server" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    qstring = "update aaaservtbl set httpserv=true where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,httpserv) values(" & fdevnum & "," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "secure-server" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    qstring = "update aaaservtbl set httpsecserv=true where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,httpsecserv) values(" & fdevnum & "," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "authentication" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    ' httpauthen becomes True whatever method word follows "ip http
                    ' authentication"; the method itself is not stored.
                    qstring = "update aaaservtbl set httpauthen=true where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,httpauthen) values(" & fdevnum & "," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "transport" And scmds(1) = "input" And scmds(2) = "telnet" And scmds(3) = "" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    qstring = "update aaaservtbl set telnetinput=true where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,telnetinput) values(" & fdevnum & "," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            ElseIf scmds(0) = "transport" And scmds(1) = "input" And scmds(2) = "telnet" And scmds(3) = "ssh" Then
                qstring = "select * from aaaservtbl where dev_no=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    ' The two telnet flags are separate columns, so setting telnetinputssh leaves
                    ' telnetinput as it was.
                    qstring = "update aaaservtbl set telnetinputssh=true where dev_no=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "insert into aaaservtbl(dev_no,telnetinputssh) values(" & fdevnum & "," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' MPLS settings are kept as one row per device number and interface name in MPLS_prot_det.
    ''' Each branch checks for that row first, then updates or inserts.
    ''' </summary>
    Private Sub procto_update_mplstable()
        Dim qstring As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim fdevnum As Integer = 0
        Dim firstword() As String
        Dim intname As String = ""
        ' The device number is found here the same way as in procto_update_aaaservtbl, so an
        ' unknown device writes its MPLS rows under dev_num 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        dr = cmd.ExecuteReader()
        If dr.HasRows() Then
            dr.Read()
            fdevnum = CInt(dr(0))
        End If
        dr.Close()
        firstword = Split(query_rec, " ")
        If UBound(firstword) > 0 Then
            ' Uses interface_type as the current interface.
            If scmds(0) = "mpls" And scmds(1) = "ip" Then
                ' The insert runs only when no row exists for this dev_num and interface, so
                ' repeating the command updates the row it created instead of adding another.
                If checkintnamefordevexists(fdevnum, interface_type) = False Then
                    qstring = "insert into MPLS_prot_det(dev_num,interface_name,mplsen) values(" & fdevnum & ",?," & True & ")"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@interface_name", interface_type)
                    cmd.ExecuteNonQuery()
                Else
                    qstring = "update MPLS_prot_det set mplsen=true where interface_name=? and dev_num=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@interface_name", interface_type)
                    cmd.ExecuteNonQuery()
                End If
            ElseIf scmds(0) = "mpls" And firstword(1) = "label" And prompt = "(config-if)#" Then
                If checkintnamefordevexists(fdevnum, interface_type) = False Then
                    qstring = "insert into MPLS_prot_det(dev_num,interface_name,mpls_protocol) values(" & fdevnum & ",?,?)"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@interface_name", interface_type)
                    cmd.Parameters.AddWithValue("@mpls_protocol", scmds(3))
                    cmd.ExecuteNonQuery()
                Else
                    ' Parameters follow the order of the ? marks: protocol first, then interface
                    ' name. Swapping the two AddWithValue lines would swap the stored values.
                    qstring = "update MPLS_prot_det set mpls_protocol =? where interface_name=? and dev_num=" & fdevnum
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@mpls_protocol", scmds(3))
                    cmd.Parameters.AddWithValue("@interface_name", interface_type)
                    cmd.ExecuteNonQuery()
                End If
            ElseIf scmds(0) = "mpls" And scmds(1) = "label" And prompt = "(config)#" Then
                qstring = "select int_name from " & riptbl & " where ref=" & fdevnum
                cmd = New OleDbCommand(qstring, con)
                dr = cmd.ExecuteReader
                While dr.Read
                    ' When riptbl holds no rows for this device, the loop body never runs and
                    ' nothing is written.
                    intname = dr(0)
                    If checkintnamefordevexists(fdevnum, intname) = False Then
                        qstring = "insert into MPLS_prot_det(dev_num,interface_name,mpls_protocol) values(" & fdevnum & ",?,?)"
                        cmd = New OleDbCommand(qstring, con)
                        cmd.Parameters.AddWithValue("@interface_name", intname)
                        cmd.Parameters.AddWithValue("@mpls_protocol", scmds(3))
                        cmd.ExecuteNonQuery()
                    Else
                        qstring = "update MPLS_prot_det set mpls_protocol =? where interface_name=? and dev_num=" & fdevnum
                        cmd = New OleDbCommand(qstring, con)
                        cmd.Parameters.AddWithValue("@mpls_protocol", scmds(3))
                        cmd.Parameters.AddWithValue("@interface_name", intname)
                        cmd.ExecuteNonQuery()
                    End If
                End While
                dr.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' True when MPLS_prot_det already holds a row for this device number and interface name.
    ''' </summary>
    Private Function checkintnamefordevexists(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        ' The interface name is bound as a parameter and the device number is concatenated.
        ' HasRows is True only when both match the same row.
        cmd = New OleDbCommand("select * from MPLS_prot_det  where interface_name=? and dev_num=" & intdev_num, con)
        cmd.Parameters.AddWithValue("@interface_name", strintname)
        dr = cmd.ExecuteReader
        ' HasRows is copied into a local first, so the reader can be closed before the function
        ' returns its answer.
        Dim blnexists As Boolean = dr.HasRows
        dr.Close()
        If blnexists Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Layout is "route-map &lt;name&gt; &lt;action&gt; &lt;seq&gt;": index 1 name, index 2 action,
    ''' index 3 sequence number. Any action word other than "permit" is stored as deny (False).
    ''' </summary>
    Private Sub procto_update_routmaptbl(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim firstword() As String
        Dim bgpdevid As Integer
        Dim pstat As Boolean
        ' ref in rout_map_tbl holds the value findbgpnegdevid returns for deviceused. This is the
        ' same key that proctoupdate_routmap_match filters on.
        bgpdevid = findbgpnegdevid(deviceused)
        firstword = Split(qrec, " ")
        ' A line without action or sequence number is taken as permit, sequence 10.
        If UBound(firstword) = 1 Then firstword = Split(qrec & " permit", " ")
        ' Trace of the defaults: "route-map RM1" becomes "route-map RM1 permit" on the line above,
        ' then "route-map RM1 permit 10" here, so firstword(2) is "permit" and firstword(3) is
        ' "10". "route-map RM1 deny" gains only the "10".
        If UBound(firstword) = 2 Then firstword = Split(Join(firstword, " ") & " 10", " ")
        If UBound(firstword) > 0 Then
            ' A line that already has an action and a sequence number keeps its own. After
            ' padding, a line that does not start with route-map writes nothing.
            If firstword(0) = "route-map" Then
                If firstword(2) = "permit" Then
                    pstat = True
                Else
                    pstat = False
                End If
                ' Always inserts, so repeating the same route-map line adds another row.
                cmd = New OleDbCommand("insert into rout_map_tbl(routmap_name,seq_num,permit,ref) values(?,?," & pstat & "," & bgpdevid & ")", con)
                ' pstat and bgpdevid are concatenated into the SQL text. The name and the sequence
                ' word are bound, in that order, to the two ? marks.
                cmd.Parameters.AddWithValue("@routmap_name", firstword(1))
                cmd.Parameters.AddWithValue("@seq_num", firstword(3))
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies a match or set line to the route map named by the module field routmapname, under
    ''' the device's BGP id. The value is the word after the keyword: index 3 after "ip address" or
    ''' "ip next-hop", index 2 otherwise. So "set weight 200" stores "200" in weight_set. A line
    ''' that matches no branch changes nothing.
    ''' </summary>
    Private Sub proctoupdate_routmap_match(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim firstword() As String
        Dim bgpdevid As Integer
        bgpdevid = findbgpnegdevid(deviceused)
        firstword = Split(qrec, " ")
        If UBound(firstword) > 0 Then
            ' And evaluates every operand, so firstword(2) is read even when firstword(0) is not
            ' "match". A two-word line such as "set weight" throws here before any branch is
            ' chosen.
            If firstword(0) = "match" And firstword(1) = "ip" And firstword(2) = "address" Then
                ' The WHERE has no seq_num, so every entry of the route map named routmapname gets
                ' this value, whatever its sequence number. Parameters bind by position: the value
                ' first, then the name.
                cmd = New OleDbCommand("update rout_map_tbl set acclist_num=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@acclist_num", firstword(3))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "match" And firstword(1) = "metric" Then
                cmd = New OleDbCommand("update rout_map_tbl set metric=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@metric", firstword(2))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "match" And firstword(1) = "ip" And firstword(2) = "next-hop" Then
                cmd = New OleDbCommand("update rout_map_tbl set nexthop_ipadd=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@nexthop_ipadd", firstword(3))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "match" And firstword(1) = "interface" Then
                cmd = New OleDbCommand("update rout_map_tbl set int_name=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@int_name", firstword(2))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "set" And firstword(1) = "interface" Then
                cmd = New OleDbCommand("update rout_map_tbl set intname_set=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@intname_set", firstword(2))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "set" And firstword(1) = "ip" And firstword(2) = "next-hop" Then
                cmd = New OleDbCommand("update rout_map_tbl set nexthop_ipaddset=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@nexthop_ipaddset", firstword(3))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "set" And firstword(1) = "metric" Then
                cmd = New OleDbCommand("update rout_map_tbl set metric_set=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@metric_set", firstword(2))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "set" And firstword(1) = "weight" Then
                cmd = New OleDbCommand("update rout_map_tbl set weight_set=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@weight_set", firstword(2))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            ElseIf firstword(0) = "set" And firstword(1) = "local-preference" Then
                cmd = New OleDbCommand("update rout_map_tbl set localpref_set=? where routmap_name=? and ref=" & bgpdevid, con)
                cmd.Parameters.AddWithValue("@localpref_set", firstword(2))
                cmd.Parameters.AddWithValue("@routmap_name", routmapname)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any command of two or more words lands here. The value is the fourth word: "bgp default
    ''' local-preference 200" stores "200". Only rows with nw_protocol 'b' for this device change.
    ''' </summary>
    Private Sub proc_to_updatebgptbl(ByVal qrec As String)
        Dim bgpdevid As Integer
        Dim cmd As OleDbCommand
        Dim firstword() As String
        ' bgpdevid selects this device's rows in bgpiptbl through the ref column.
        bgpdevid = findbgpnegdevid(deviceused)
        firstword = Split(qrec, " ")
        If UBound(firstword) > 0 Then
            cmd = New OleDbCommand("update " & bgpiptbl & " set local_pref=? where ref=" & bgpdevid & " and nw_protocol='b'", con)
            ' firstword(3) must exist, so the line needs four words. A two- or three-word line
            ' passes the UBound check above but throws here.
            cmd.Parameters.AddWithValue("@local_pref", firstword(3))
            cmd.ExecuteNonQuery()
        End If
    End Sub
    Private Sub proc_to_resetneighbor(ByVal qrec As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim bgpdevid As Integer
        Dim firstword() As String
        Dim assystem As Int64
        ' If the device has no BGP row, assystem stays 0, and the check below passes only when
        ' aut_sysnum is also 0.
        bgpdevid = findbgpnegdevid(deviceused)
        cmd = New OleDbCommand("select as_number from " & bgpiptbl & " where nw_protocol='b' and ref=" & bgpdevid, con)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            ' Only the first row's as_number is used, and CLng needs it to be numeric.
            assystem = CLng(dr(0))
        End If
        dr.Close()
        firstword = Split(qrec, " ")
        If UBound(firstword) > 0 Then
            If aut_sysnum = assystem Then
                ' A fourth word of "*" removes every neighbour row of this device. Any other word
                ' removes only rows whose neg_ip equals it.
                If UBound(firstword) < 3 OrElse firstword(3) = "*" Then
                    cmd = New OleDbCommand("delete * from bgp_negtbl where ref=" & bgpdevid, con)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("delete from bgp_negtbl where neg_ip=? and ref=" & bgpdevid, con)
                    cmd.Parameters.AddWithValue("@neg_ip", firstword(3))
                    cmd.ExecuteNonQuery()
                End If
            Else
                ' The message goes to the module field response, and no row is touched.
                response = "Check the autonomous system number of this device"
            End If
        End If
    End Sub
    Private Sub proc_to_disneighbor(ByVal qrec As String)
        Dim bgpdevid As Integer
        Dim firstword() As String
        Dim neg_ipadd As String
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim qstring As String
        ' The BGP device id is read from column 0 of bgpdevtbl directly. With no match it stays 0.
        cmd = New OleDbCommand("SELECT * from " & bgpdevtbl & " where dev_name = ? ", con)
        ' The other BGP methods here get their device id from findbgpnegdevid. This method reads
        ' it from bgpdevtbl instead.
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        dr = cmd.ExecuteReader()
        If dr.HasRows() Then
            dr.Read()
            bgpdevid = CInt(dr(0))
        End If
        dr.Close()
        firstword = Split(qrec, " ")
        If UBound(firstword) > 0 Then
            ' A dot in the second word means a neighbour IP; anything else is treated as a peer
            ' group name.
            If InStr(firstword(1), ".") > 0 Then
                ' The returned string is only tested against "" and "UA". The update below filters
                ' on the typed word, firstword(1), not on neg_ipadd.
                neg_ipadd = checkbgpnegipexists(firstword(1), bgpdevid)
                ' checkbgpnegipexists reports no match as "" or "UA"; both are treated as an
                ' unknown neighbour.
                If neg_ipadd <> "" And neg_ipadd <> "UA" Then
                    qstring = "update bgp_negtbl set shutdown=1 where ref=" & bgpdevid & " and neg_ip=?"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@neg_ip", firstword(1))
                    cmd.ExecuteNonQuery()
                Else
                    response = "Neighbor ip doesn' match"
                End If
            Else
                ' This select only confirms that the group exists for this device; its rows are
                ' not read.
                qstring = "select * from bgp_negtbl where peer_grpname=? and ref=" & bgpdevid
                cmd = New OleDbCommand(qstring, con)
                cmd.Parameters.AddWithValue("@peer_grpname", firstword(1))
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    ' Shuts down every neighbour row in the group, not just one.
                    qstring = "update bgp_negtbl set shutdown=1 where ref=" & bgpdevid & " and peer_grpname=?"
                    cmd = New OleDbCommand(qstring, con)
                    cmd.Parameters.AddWithValue("@peer_grpname", firstword(1))
                    cmd.ExecuteNonQuery()
                Else
                    response = "Peer group name doesn't exist"
                End If
                dr.Close()
            End If
        End If
    End Sub
    Private Sub proc_toset_neighborconn(ByVal qrec As String)
        Dim bgpdevid As Integer
        Dim firstword() As String
        Dim neg_ipadd As String
        Dim cmd As OleDbCommand
        Dim qstring As String
        Dim as_number As Integer
        bgpdevid = findbgpnegdevid(deviceused)
        firstword = Split(qrec, " ")
        If UBound(firstword) > 0 Then
            ' An IP target needs at least three words, because firstword(2) is compared below.
            ' Each keyword branch also reads firstword(3), so those lines need four words.
            If InStr(firstword(1), ".") > 0 Then
                neg_ipadd = checkbgpnegipexists(firstword(1), bgpdevid)
                ' "" and "UA" both count as no match and lead to the single message below,
                ' whichever part failed.
                If neg_ipadd <> "" And neg_ipadd <> "UA" Then
                    ' The value findbgpnegdevid returns for the neighbour IP is checked against
                    ' the typed AS by condtocheckremoteas.
                    as_number = findbgpnegdevid(neg_ipadd)
                    ' A third word other than password, remote-as, peer-group or weight writes
                    ' nothing and leaves response unchanged.
                    If firstword(2) = "password" Then
                        ' Inserts a new row each time; a password line does not update an existing
                        ' row for the same neighbour.
                        qstring = "insert into bgp_negtbl(neg_ip,neg_pass,ref) values(?,?," & bgpdevid & ")"
                        cmd = New OleDbCommand(qstring, con)
                        cmd.Parameters.AddWithValue("@neg_ip", firstword(1))
                        cmd.Parameters.AddWithValue("@neg_pass", firstword(3))
                        cmd.ExecuteNonQuery()
                    ElseIf firstword(2) = "remote-as" Then
                        ' CInt throws on a fourth word that is not numeric or is beyond Int32
                        ' range. The stored neg_asnum is the original text, not this converted
                        ' value.
                        Dim asnumber As Integer = CInt(firstword(3))
                        ' condtocheckremoteas gets the value found for the neighbour IP and the
                        ' typed number, 65001 in the example. The row is inserted only when it
                        ' returns True.
                        If condtocheckremoteas(as_number, asnumber) Then
                            ' neg_conn is written as the literal True concatenated into the SQL.
                            ' The two bound values fill neg_ip and then neg_asnum.
                            qstring = "insert into bgp_negtbl(neg_ip,neg_asnum,ref,neg_conn) values(?,?," & bgpdevid & "," & True & ")"
                            cmd = New OleDbCommand(qstring, con)
                            cmd.Parameters.AddWithValue("@neg_ip", firstword(1))
                            cmd.Parameters.AddWithValue("@neg_asnum", firstword(3))
                            cmd.ExecuteNonQuery()
                        Else
                            response = "This autonomous system number doesn't exist"
                        End If
                    ElseIf firstword(2) = "peer-group" Then
                        ' Runs only when check_for_peergroupname accepts the name. It then assigns
                        ' this IP to all rows of that group for this device.
                        If check_for_peergroupname(firstword(3)) Then
                            qstring = "update bgp_negtbl set neg_ip=? where ref=" & bgpdevid & " and peer_grpname=?"
                            cmd = New OleDbCommand(qstring, con)
                            cmd.Parameters.AddWithValue("@neg_ip", firstword(1))
                            cmd.Parameters.AddWithValue("@peer_grpname", firstword(3))
                            cmd.ExecuteNonQuery()
                        Else
                            response = "Peer group name doesn't exist,first configure the peer"
                        End If
                    ElseIf firstword(2) = "weight" Then
                        ' Upsert keyed by neighbour IP and device.
                        If check_for_negip(firstword(1), bgpdevid) Then
                            ' Bound in the order weight, then neg_ip, to match the two ? marks.
                            qstring = "update bgp_negtbl set weight=? where neg_ip=? and ref=" & bgpdevid
                            cmd = New OleDbCommand(qstring, con)
                            cmd.Parameters.AddWithValue("@weight", firstword(3))
                            cmd.Parameters.AddWithValue("@neg_ip", firstword(1))
                            cmd.ExecuteNonQuery()
                        Else
                            ' With no row for this IP yet, the weight is stored in a new row that
                            ' carries only neg_ip, weight and ref.
                            qstring = "insert into bgp_negtbl(neg_ip,weight,ref) values(?,?," & bgpdevid & ")"
                            cmd = New OleDbCommand(qstring, con)
                            cmd.Parameters.AddWithValue("@neg_ip", firstword(1))
                            cmd.Parameters.AddWithValue("@weight", firstword(3))
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                Else
                    response = "Neighbor ip doesn't match or check the AS number of this router"
                End If
            Else
                ' A second word without a dot creates a peer group row. Each call adds another
                ' row, even for a name already present.
                qstring = "insert into bgp_negtbl(peer_grpname,ref) values(?," & bgpdevid & ")"
                ' The name is bound and ref is concatenated. The row's other neighbour columns are
                ' not set by this insert.
                cmd = New OleDbCommand(qstring, con)
                cmd.Parameters.AddWithValue("@peer_grpname", firstword(1))
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
End Module
