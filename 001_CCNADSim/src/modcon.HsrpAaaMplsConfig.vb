' Records router configuration commands typed into the simulator as rows in database tables. It
' covers HSRP standby settings per interface, AAA settings per device, MPLS settings per
' interface, route maps and their match/set clauses, and BGP local preference, and it can also
' clear BGP neighbours and NAT translations. Most procedures first resolve the current device to a
' numeric key from its name in deviceused and split the command line into words. They then check
' whether a matching row exists so that they update it rather than insert a duplicate. They share
' the module's connection con and the current-command state (query_rec, scmds, interface_type,
' prompt), and the HSRP and MPLS paths append an echo of the accepted command to strconsoleres1.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Module modcon


    Private Sub procto_update_hsrptable()
        Dim routdevid As Integer
        Dim blvar As Boolean = True
        Dim rec() As String
        Dim drret As OleDbDataReader
        Dim strvipmac As String
        ' Built once per call, so every HSRP row written by the ip branch gets a fixed prefix
        ' followed by whatever CreateMacAddr returns; an update on that branch also replaces the
        ' stored virtual MAC with this new value.
        strvipmac = "00A0.c914." & CreateMacAddr()
        'get the device id of the device

        Dim cmdfindrefoip As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' OleDb binds parameters by position, not by name, so each "?" takes the next AddWithValue
        ' in the order added.
        cmdfindrefoip.Parameters.AddWithValue("?", deviceused)

        drret = cmdfindrefoip.ExecuteReader
        If drret.HasRows = True Then
            drret.Read()
            ' The first column of the device row is used as the device key; if no row matches
            ' deviceused, routdevid stays 0 and every HSRP row below is written with ref_dev 0.
            routdevid = drret(0)
        End If
        drret.Close()

        rec = Split(query_rec, " ")

        ' The expected line is "standby <group> <keyword> [value]". For example, "standby 1
        ' priority 110" gives rec(1)=1, rec(2)="priority" and rec(3)=110. This test
        ' guarantees rec(2), so the line needs at least three
        ' words. The ip, priority and delay branches also require exactly four.
        If UBound(rec) > 1 Then
            If rec(2) = "ip" And UBound(rec) = 3 Then
                ' Three-way choice: no HSRP row at all for this interface means insert; rows exist
                ' but not for this group means insert another row; the group already exists means
                ' update. For example, an interface holding group 1 that receives "standby 2 ip
                ' ..." takes the second path and gets a second row.
                If check_hsrpinfo_existsfordevice(routdevid, interface_type) = False Then
                    Dim cmdinserthsrpinfo As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_ip,standby_grpno,interface_name,virtual_macaddr) values(" & routdevid & ",?,?,?,?)", con)
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", rec(3))
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", rec(1))
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", interface_type)
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", strvipmac)
                    cmdinserthsrpinfo.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = False Then
                    Dim cmdinserthsrpinfo As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_ip,standby_grpno,interface_name,virtual_macaddr) values(" & routdevid & ",?,?,?,?)", con)
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", rec(3))
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", rec(1))
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", interface_type)
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", strvipmac)
                    cmdinserthsrpinfo.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = True Then
                    ' The parameters are added in the order standby_ip, virtual_macaddr,
                    ' interface_name, standby_grpno, matching the placeholder order in this SQL
                    ' text.
                    Dim cmdinserthsrpinfo As New OleDbCommand("update tbl_hsrpinfo set standby_ip=?, virtual_macaddr=? where ref_dev=" & routdevid & " and interface_name=? and standby_grpno=?", con)
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", rec(3))
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", strvipmac)
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", interface_type)
                    ' The group is converted to Integer here to match standby_grpno, while the
                    ' insert paths pass the raw word.
                    cmdinserthsrpinfo.Parameters.AddWithValue("?", CInt(rec(1)))
                    cmdinserthsrpinfo.ExecuteNonQuery()

                End If
                ' The echo is appended after whichever of the three paths ran, so the console
                ' shows the command as the device would display it.
                strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#standby " & rec(1) & " ip " & rec(3)

            ElseIf rec(2) = "preempt" Then

                ' Unlike ip, priority and delay, this branch does not check the word count, so
                ' "standby 1 preempt" and longer lines are both accepted.
                If check_hsrpinfo_existsfordevice(routdevid, interface_type) = False Then
                    ' blvar is set to True and never changed, so this branch only ever stores
                    ' preempt as on; the Boolean is joined into the SQL text as the word True.
                    Dim cmdinsertpreempt As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_peempt,interface_name) values(" & routdevid & ",?," & blvar & ",?)", con)
                    cmdinsertpreempt.Parameters.AddWithValue("?", rec(1))
                    cmdinsertpreempt.Parameters.AddWithValue("?", interface_type)
                    cmdinsertpreempt.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = False Then
                    Dim cmdinsertpreempt As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_peempt,interface_name) values(" & routdevid & ",?," & blvar & ",?)", con)
                    cmdinsertpreempt.Parameters.AddWithValue("?", rec(1))
                    cmdinsertpreempt.Parameters.AddWithValue("?", interface_type)
                    cmdinsertpreempt.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = True Then
                    Dim cmdinsertpreempt As New OleDbCommand("update tbl_hsrpinfo set standby_peempt=" & blvar & " where ref_dev=" & routdevid & " and interface_name=? and standby_grpno=?", con)
                    cmdinsertpreempt.Parameters.AddWithValue("?", interface_type)
                    cmdinsertpreempt.Parameters.AddWithValue("?", CInt(rec(1)))
                    cmdinsertpreempt.ExecuteNonQuery()
                End If
                strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#standby " & rec(1) & " preempt"


            ElseIf rec(2) = "priority" And UBound(rec) = 3 Then

                ' The priority word is stored as given, with no range check; "standby 1 priority
                ' 110" stores 110 for group 1 on this interface.
                If check_hsrpinfo_existsfordevice(routdevid, interface_type) = False Then
                    Dim cmdupdatepriority As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_priority,interface_name) values(" & routdevid & ",?,?,?)", con)
                    cmdupdatepriority.Parameters.AddWithValue("?", rec(1))
                    cmdupdatepriority.Parameters.AddWithValue("?", rec(3))
                    cmdupdatepriority.Parameters.AddWithValue("?", interface_type)
                    cmdupdatepriority.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = False Then
                    Dim cmdupdatepriority As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_grpno,standby_priority,interface_name) values(" & routdevid & ",?,?,?)", con)
                    cmdupdatepriority.Parameters.AddWithValue("?", rec(1))
                    cmdupdatepriority.Parameters.AddWithValue("?", rec(3))
                    cmdupdatepriority.Parameters.AddWithValue("?", interface_type)
                    cmdupdatepriority.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = True Then
                    Dim cmdupdatepriority As New OleDbCommand("update tbl_hsrpinfo set standby_priority=? where ref_dev=" & routdevid & " and interface_name=? and standby_grpno=?", con)
                    cmdupdatepriority.Parameters.AddWithValue("?", rec(3))
                    cmdupdatepriority.Parameters.AddWithValue("?", interface_type)
                    cmdupdatepriority.Parameters.AddWithValue("?", CInt(rec(1)))
                    cmdupdatepriority.ExecuteNonQuery()
                End If
                strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#standby " & rec(1) & " priority " & rec(3)

            ElseIf rec(2) = "delay" And UBound(rec) = 3 Then

                ' Same insert/insert/update pattern as the other branches, storing the fourth word
                ' as the delay.
                If check_hsrpinfo_existsfordevice(routdevid, interface_type) = False Then

                    Dim cmdupdatedelay As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_delay,standby_grpno,interface_name) values(" & routdevid & ",?,?,?)", con)
                    cmdupdatedelay.Parameters.AddWithValue("?", rec(3))
                    cmdupdatedelay.Parameters.AddWithValue("?", rec(1))
                    cmdupdatedelay.Parameters.AddWithValue("?", interface_type)
                    cmdupdatedelay.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = False Then

                    Dim cmdupdatedelay As New OleDbCommand("insert into tbl_hsrpinfo(ref_dev,standby_delay,standby_grpno,interface_name) values(" & routdevid & ",?,?,?)", con)
                    cmdupdatedelay.Parameters.AddWithValue("?", rec(3))
                    cmdupdatedelay.Parameters.AddWithValue("?", rec(1))
                    cmdupdatedelay.Parameters.AddWithValue("?", interface_type)
                    cmdupdatedelay.ExecuteNonQuery()
                ElseIf check_hsrp_groupexists(routdevid, rec(1), interface_type) = True Then
                    Dim cmdupdatedelay As New OleDbCommand("update tbl_hsrpinfo set standby_delay=? where ref_dev=" & routdevid & " and interface_name=? and standby_grpno=?", con)
                    cmdupdatedelay.Parameters.AddWithValue("?", rec(3))
                    cmdupdatedelay.Parameters.AddWithValue("?", interface_type)
                    cmdupdatedelay.Parameters.AddWithValue("?", CInt(rec(1)))
                    cmdupdatedelay.ExecuteNonQuery()
                End If
                strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#standby " & rec(1) & " delay " & rec(3)


            End If
        End If

    End Sub
    ''' <summary>
    ''' True when any HSRP row exists for this interface on the device, whatever its group; the
    ''' reader is closed before returning so it is not left open on the shared connection.
    ''' </summary>
    Private Function check_hsrpinfo_existsfordevice(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean
        Dim strqrycheck As String = "select * from tbl_hsrpinfo where interface_name=? and ref_dev=" & intdev_num
        Dim cmdcheck As New OleDbCommand(strqrycheck, con)
        cmdcheck.Parameters.AddWithValue("?", strintname)
        Dim drchk As OleDbDataReader
        drchk = cmdcheck.ExecuteReader()
        Dim blhasrows As Boolean = drchk.HasRows
        drchk.Close()
        If blhasrows = True Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The device number and group are joined into the SQL text as integers, and only the interface
    ''' name is bound as a parameter.
    ''' </summary>
    Private Function check_hsrp_groupexists(ByVal intdev_num As Integer, ByVal intgrpno As Integer, ByVal strintname As String) As Boolean
        Dim strqrycheck As String = "select * from tbl_hsrpinfo where interface_name=? and ref_dev=" & intdev_num & " and standby_grpno=" & intgrpno
        Dim cmdcheck As New OleDbCommand(strqrycheck, con)
        cmdcheck.Parameters.AddWithValue("?", strintname)
        Dim drchk As OleDbDataReader
        drchk = cmdcheck.ExecuteReader()
        Dim blhasrows As Boolean = drchk.HasRows
        drchk.Close()
        If blhasrows = True Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs the same query as check_hsrpinfo_existsfordevice and returns the same result.
    ''' </summary>
    Private Function check_hsrpinfo_existsfordevice1(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean

        Dim cmdcheck As New OleDbCommand("select * from tbl_hsrpinfo  where interface_name=? and ref_dev=" & intdev_num, con)
        cmdcheck.Parameters.AddWithValue("?", strintname)
        Dim drchk As OleDbDataReader
        drchk = cmdcheck.ExecuteReader()
        Dim blhasrows As Boolean = drchk.HasRows
        drchk.Close()
        If blhasrows = True Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Keeps one aaaservtbl row per device: each branch looks for a row with this dev_no, then
    ''' updates the relevant columns or inserts a new row holding only them. The branch is chosen
    ''' from scmds, while the stored values are taken from the words of query_rec.
    ''' </summary>
    Private Sub procto_update_aaaservtable()
        Dim refdev As Integer = 0
        Dim rec() As String
        'full form of AAA new-model means from the route dev table get the device no

        Dim cmdsearchdntable As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdsearchdntable.Parameters.AddWithValue("?", deviceused)
        Dim drret As OleDbDataReader
        drret = cmdsearchdntable.ExecuteReader

        If drret.HasRows = True Then
            drret.Read()

            ' refdev stays 0 when the device name is not found, so the AAA row is then keyed by
            ' dev_no 0.
            refdev = drret(0)
        End If

        drret.Close()

        'check whether an entry in aaa tbl or not

        rec = Split(query_rec, " ")
        Dim cmdaaanewmodel As OleDbCommand

        Dim drget As OleDbDataReader

        ' This only guarantees two words; each branch reads deeper indices, so shorter lines that
        ' still match a branch raise IndexOutOfRangeException.
        If UBound(rec) > 0 Then

            If scmds(0) = "aaa" And scmds(1) = "new-model" Then

                ' Looks for the device's existing row, so that repeating "aaa new-model" sets the
                ' flag again rather than adding a second row.
                cmdaaanewmodel = New OleDbCommand("select * from aaaservtbl where dev_no=" & refdev, con)
                drget = cmdaaanewmodel.ExecuteReader

                If drget.HasRows = True Then
                    ' Written as the literal true in the SQL; no path in this procedure sets the
                    ' flag back to false.
                    Dim cmdupdateaaamodel As New OleDbCommand("update aaaservtbl set aaanewmodel=true where dev_no=" & refdev, con)
                    cmdupdateaaamodel.ExecuteNonQuery()
                Else
                    Dim cmdupdateaaamodel As New OleDbCommand("insert into aaaservtbl(dev_no,aaanewmodel) values(" & refdev & "," & True & ")", con)
                    cmdupdateaaamodel.ExecuteNonQuery()
                End If

                drget.Close()

            ElseIf scmds(0) = "tacacs-server" And scmds(1) = "host" Then
                cmdaaanewmodel = New OleDbCommand("select * from aaaservtbl where dev_no=" & refdev, con)
                drget = cmdaaanewmodel.ExecuteReader

                If drget.HasRows = True Then
                    ' For "tacacs-server host <host> key <key>", the host is rec(2) and the key is
                    ' rec(4). A line without a key stores an empty key.
                    Dim cmdupdateaaamodel As New OleDbCommand("update aaaservtbl set tacacshost=?,tacacskey=? where dev_no=" & refdev, con)
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(2))
                    cmdupdateaaamodel.Parameters.AddWithValue("?", If(UBound(rec) > 3, rec(4), ""))
                    cmdupdateaaamodel.ExecuteNonQuery()
                Else
                    Dim cmdupdateaaamodel As New OleDbCommand("insert into aaaservtbl(dev_no,tacacshost,tacacskey) values(" & refdev & ",?,?)", con)
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(2))
                    cmdupdateaaamodel.Parameters.AddWithValue("?", If(UBound(rec) > 3, rec(4), ""))
                    cmdupdateaaamodel.ExecuteNonQuery()
                End If

                drget.Close()


            ElseIf scmds(0) = "aaa" And scmds(1) = "authentication" Then

                cmdaaanewmodel = New OleDbCommand("select * from aaaservtbl where dev_no=" & refdev, con)
                drget = cmdaaanewmodel.ExecuteReader

                If drget.HasRows = True Then
                    Dim cmdupdateaaamodel As New OleDbCommand("update aaaservtbl set aaaauthen=? where dev_no=" & refdev, con)
                    ' The fourth word is stored; for "aaa authentication login default local",
                    ' aaaauthen becomes "default".
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(3))
                    cmdupdateaaamodel.ExecuteNonQuery()
                Else
                    Dim cmdupdateaaamodel As New OleDbCommand("insert into aaaservtbl(dev_no,aaaauthen) values(" & refdev & ",?)", con)
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(3))
                    cmdupdateaaamodel.ExecuteNonQuery()
                End If

                drget.Close()

            ElseIf scmds(0) = "aaa" And scmds(1) = "authorization" Then

                cmdaaanewmodel = New OleDbCommand("select * from aaaservtbl where dev_no=" & refdev, con)
                drget = cmdaaanewmodel.ExecuteReader

                If drget.HasRows = True Then
                    Dim cmdupdateaaamodel As New OleDbCommand("update aaaservtbl set aaaauthor=? where dev_no=" & refdev, con)
                    ' As with authentication, the fourth word is stored, in aaaauthor.
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(3))
                    cmdupdateaaamodel.ExecuteNonQuery()
                Else
                    Dim cmdupdateaaamodel As New OleDbCommand("insert into aaaservtbl(dev_no,aaaauthor) values(" & refdev & ",?)", con)
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(3))
                    cmdupdateaaamodel.ExecuteNonQuery()
                End If

                drget.Close()

            ElseIf scmds(0) = "username" And scmds(2) = "privilege" Then

                'username <name> privilege <level> password <password>
                cmdaaanewmodel = New OleDbCommand("select * from aaaservtbl where dev_no=" & refdev, con)
                drget = cmdaaanewmodel.ExecuteReader
                If drget.HasRows = True Then
                    Dim cmdupdateaaamodel As New OleDbCommand("update aaaservtbl set user_name=?,user_pass=?,previlege=? where dev_no=" & refdev, con)
                    ' Word positions follow the layout in the comment above: for "username ops
                    ' privilege 15 password pw", user_name is "ops", user_pass "pw" and previlege
                    ' "15". Because there is one row per device, a later username line replaces
                    ' the earlier user. Lines with fewer than six words raise
                    ' IndexOutOfRangeException.
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(1))
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(5))
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(3))
                    cmdupdateaaamodel.ExecuteNonQuery()
                Else
                    Dim cmdupdateaaamodel As New OleDbCommand("insert into aaaservtbl(dev_no,user_name,user_pass,previlege) values(" & refdev & ",?,?,?)", con)
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(1))
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(5))
                    cmdupdateaaamodel.Parameters.AddWithValue("?", rec(3))
                    cmdupdateaaamodel.ExecuteNonQuery()
                End If
                drget.Close()
            End If


        End If

    End Sub
    ''' <summary>
    ''' Stores MPLS settings in MPLS_prot_det, one row per device and interface name. "mpls ip"
    ''' marks the current interface as enabled. "mpls label ..." stores the fourth word as the label
    ''' protocol, either for the current interface in interface mode or for every interface of the
    ''' device in global mode.
    ''' </summary>
    Private Sub procto_update_mplstable()
        Dim refdev As Integer = 0
        Dim rec() As String
        Dim drret As OleDbDataReader
        Dim strextraintname As String = ""
        'from the route dev table get the device no

        Dim cmdsearchdntable As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdsearchdntable.Parameters.AddWithValue("?", deviceused)

        drret = cmdsearchdntable.ExecuteReader

        If drret.HasRows = True Then
            drret.Read()

            ' refdev keeps its initial 0 when the device is not in the device table.
            refdev = drret(0)
        End If

        drret.Close()

        rec = Split(query_rec, " ")

        If UBound(rec) > 0 Then

            If scmds(0) = "mpls" And scmds(1) = "ip" Then

                ' Insert or update decides on the device and interface pair, so repeating "mpls
                ' ip" on the same interface updates its row rather than adding another.
                If checkintnamefordevexists(refdev, interface_type) = False Then
                    Dim cmdinsertmplsprot As New OleDbCommand("insert into MPLS_prot_det(dev_num,interface_name,mplsen) values(" & refdev & ",?," & True & ")", con)
                    cmdinsertmplsprot.Parameters.AddWithValue("?", interface_type)
                    cmdinsertmplsprot.ExecuteNonQuery()
                    strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#mpls ip"
                Else
                    Dim cmdinsertmplsprot As New OleDbCommand("update MPLS_prot_det set mplsen=true where interface_name=? and dev_num=" & refdev, con)
                    cmdinsertmplsprot.Parameters.AddWithValue("?", interface_type)
                    cmdinsertmplsprot.ExecuteNonQuery()
                    strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#mpls ip"
                End If

            ElseIf scmds(0) = "mpls" And rec(1) = "label" And prompt = "(config-if)#" Then

                ' Interface mode is recognised only by the exact prompt "(config-if)#"; the
                ' protocol is the fourth word, e.g. "mpls label protocol ldp" stores "ldp". A
                ' three-word line raises IndexOutOfRangeException on scmds(3).
                If checkintnamefordevexists(refdev, interface_type) = False Then
                    Dim cmdinsertmplsprot As New OleDbCommand("insert into MPLS_prot_det(dev_num,interface_name,mpls_protocol) values(" & refdev & ",?,?)", con)
                    cmdinsertmplsprot.Parameters.AddWithValue("?", interface_type)
                    cmdinsertmplsprot.Parameters.AddWithValue("?", scmds(3))
                    cmdinsertmplsprot.ExecuteNonQuery()
                Else
                    Dim cmdinsertmplsprot As New OleDbCommand("update MPLS_prot_det set mpls_protocol =? where interface_name=? and dev_num=" & refdev, con)
                    cmdinsertmplsprot.Parameters.AddWithValue("?", scmds(3))
                    cmdinsertmplsprot.Parameters.AddWithValue("?", interface_type)
                    cmdinsertmplsprot.ExecuteNonQuery()
                End If


            ElseIf scmds(0) = "mpls" And scmds(1) = "label" And prompt = "(config)#" Then

                'all the interface for the device get the interface name

                Dim cmdtoget As New OleDbCommand("select int_name from " & riptbl & " where ref=" & refdev, con)

                ' In global configuration mode the protocol is applied to every interface listed
                ' for this device in the interface table, adding rows for interfaces that have
                ' none yet.
                drret = cmdtoget.ExecuteReader

                While drret.Read()

                    ' Each interface name from the interface table is checked and then inserted or
                    ' updated individually, using the same pattern as the interface-mode branch.
                    strextraintname = drret(0)
                    If checkintnamefordevexists(refdev, strextraintname) = False Then
                        Dim cmdinsertmplsprot As New OleDbCommand("insert into MPLS_prot_det(dev_num,interface_name,mpls_protocol) values(" & refdev & ",?,?)", con)
                        cmdinsertmplsprot.Parameters.AddWithValue("?", strextraintname)
                        cmdinsertmplsprot.Parameters.AddWithValue("?", scmds(3))
                        cmdinsertmplsprot.ExecuteNonQuery()
                    Else
                        Dim cmdinsertmplsprot As New OleDbCommand("update MPLS_prot_det set mpls_protocol =? where interface_name=? and dev_num=" & refdev, con)
                        cmdinsertmplsprot.Parameters.AddWithValue("?", scmds(3))
                        cmdinsertmplsprot.Parameters.AddWithValue("?", strextraintname)
                        cmdinsertmplsprot.ExecuteNonQuery()
                    End If

                End While
                drret.Close()

            End If

        End If

    End Sub
    ''' <summary>
    ''' True when an MPLS row exists for this device and interface; the result is read from HasRows
    ''' and the reader is closed before returning.
    ''' </summary>
    Private Function checkintnamefordevexists(ByVal intdev_num As Integer, ByVal strintname As String) As Boolean

        Dim cmdinsertmplsprot As New OleDbCommand("select * from MPLS_prot_det  where interface_name=? and dev_num=" & intdev_num, con)
        cmdinsertmplsprot.Parameters.AddWithValue("?", strintname)
        Dim drchk As OleDbDataReader
        drchk = cmdinsertmplsprot.ExecuteReader
        Dim blhasrows As Boolean = drchk.HasRows
        drchk.Close()
        If blhasrows = True Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Adds one rout_map_tbl row per route-map header, keyed to the BGP device number returned by
    ''' findbgpnegdevid.
    ''' </summary>
    Private Sub procto_update_routmaptbl(ByVal qrec As String)
        Dim rec() As String
        Dim blpermit As Boolean
        Dim devbgpneg As Integer = findbgpnegdevid(deviceused)
        ' Trace of the defaults below: "route-map RM" has UBound 1, so " permit" is appended; it
        ' then has UBound 2, so " 10" is appended, giving name RM, permit, sequence 10. "route-map
        ' RM deny" only gets the sequence added.
        rec = Split(qrec, " ")
        ' A line without action or sequence number is taken as permit, sequence 10.
        If UBound(rec) = 1 Then rec = Split(qrec & " permit", " ")
        If UBound(rec) = 2 Then rec = Split(Join(rec, " ") & " 10", " ")
        If UBound(rec) > 0 Then
            If rec(0) = "route-map" Then
                ' Any word other than "permit" is stored as deny (False).
                If rec(2) = "permit" Then
                    blpermit = True
                Else
                    blpermit = False
                End If
                ' The Boolean and the device number are joined into the SQL text; the name and
                ' sequence are bound in that order to the two placeholders.
                Dim cmdinsert As New OleDbCommand("insert into rout_map_tbl(routmap_name,seq_num,permit,ref) values(?,?," & blpermit & "," & devbgpneg & ")", con)
                cmdinsert.Parameters.AddWithValue("?", rec(1))
                cmdinsert.Parameters.AddWithValue("?", rec(3))
                cmdinsert.ExecuteNonQuery()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies match and set clauses to the route map named in the module's routmapname, not to a
    ''' name taken from the line. The WHERE clause has no sequence number, so every row of that map
    ''' name for this device receives the value. If no such row exists, the update changes nothing.
    ''' </summary>
    Private Sub proctoupdate_routmap_match(ByVal qrec As String)
        Dim rec() As String
        Dim devbgpneg As Integer = findbgpnegdevid(deviceused)
        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            ' Word positions differ by form: in "match ip address 10" the value is rec(3), while
            ' in "match metric 5" it is rec(2). Each branch reads the index it needs, and shorter
            ' lines raise IndexOutOfRangeException.
            If rec(0) = "match" And rec(1) = "ip" And rec(2) = "address" Then

                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set acclist_num=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(3))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()

            ElseIf rec(0) = "match" And rec(1) = "metric" Then

                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set metric=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(2))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()

            ElseIf rec(0) = "match" And rec(1) = "ip" And rec(2) = "next-hop" Then

                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set nexthop_ipadd=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(3))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()
            ElseIf rec(0) = "match" And rec(1) = "interface" Then

                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set int_name=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(2))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()

            ElseIf rec(0) = "set" And rec(1) = "interface" Then

                ' The set forms store into separate *_set columns, so a match value and a set
                ' value for the same attribute are kept apart.
                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set intname_set=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(2))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "ip" And rec(2) = "next-hop" Then

                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set nexthop_ipaddset=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(3))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()

            ElseIf rec(0) = "set" And rec(1) = "metric" Then
                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set metric_set=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(2))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "weight" Then
                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set weight_set=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(2))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()
            ElseIf rec(0) = "set" And rec(1) = "local-preference" Then
                Dim cmdinsert As New OleDbCommand("update rout_map_tbl set localpref_set=? where routmap_name=? and ref=" & devbgpneg, con)
                cmdinsert.Parameters.AddWithValue("?", rec(2))
                cmdinsert.Parameters.AddWithValue("?", routmapname)
                cmdinsert.ExecuteNonQuery()

            End If
        End If
    End Sub
    Private Sub proc_to_updatebgptbl(ByVal qrec As String)
        Dim rec() As String
        Dim devbgpneg As Integer = findbgpnegdevid(deviceused)
        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            ' Sets local_pref on every row of this device whose nw_protocol is 'b', using the
            ' fourth word of the line; a line of two or three words passes the guard and then
            ' fails on rec(3).
            Dim cmdinsert As New OleDbCommand("update " & bgpiptbl & " set local_pref=? where ref=" & devbgpneg & " and nw_protocol='b'", con)
            cmdinsert.Parameters.AddWithValue("?", rec(3))
            cmdinsert.ExecuteNonQuery()

        End If
    End Sub
    ''' <summary>
    ''' Clears BGP neighbours for the current device, but only when the autonomous system number in
    ''' aut_sysnum equals the one stored for the device's BGP rows.
    ''' </summary>
    Private Sub proc_to_resetneighbor(ByVal qrec As String)
        'get the autonomous system value
        Dim rec() As String
        Dim devbgpneg As Integer = findbgpnegdevid(deviceused)
        Dim drget As OleDbDataReader
        Dim numaccsys As Long
        Dim cmdget As New OleDbCommand("select as_number from " & bgpiptbl & " where nw_protocol='b' and ref=" & devbgpneg, con)

        drget = cmdget.ExecuteReader

        If drget.HasRows = True Then

            drget.Read()

            ' Only the first matching row is read; when there is none, numaccsys stays 0, so the
            ' check below passes only if aut_sysnum is also 0.
            numaccsys = drget(0)

        End If

        drget.Close()
        'clear ip bgp - delete the bgp nbr ip
        rec = Split(qrec, " ")
        If UBound(rec) > 0 Then
            If aut_sysnum = numaccsys Then
                If UBound(rec) < 3 OrElse rec(3) = "*" Then
                    Dim cmdinsert As New OleDbCommand("delete * from bgp_negtbl where ref=" & devbgpneg, con)
                    cmdinsert.ExecuteNonQuery()
                Else
                    Dim cmdinsert As New OleDbCommand("delete from bgp_negtbl where neg_ip=? and ref=" & devbgpneg, con)
                    cmdinsert.Parameters.AddWithValue("?", rec(3))
                    cmdinsert.ExecuteNonQuery()
                End If

            Else
                ' On a mismatch nothing is deleted, and this message is left in response for the
                ' caller.
                response = "Check the autonomous system number of this device"
            End If
        End If
    End Sub
    Private Sub proc_to_clear_nattranslations()
        ' The device number comes from functoret_devnumfrom_routdevtable rather than from
        ' findbgpnegdevid, which the BGP procedures use.
        Dim devnum As Integer = functoret_devnumfrom_routdevtable(deviceused)

        ' Removes every row in the NAT translation table whose ref is this device, whatever its
        ' contents.
        Dim qrydeletent As New OleDbCommand("DELETE * from " & tbl_nat_inout & " where ref=" & devnum, con)
        qrydeletent.ExecuteNonQuery()
    End Sub

End Module
