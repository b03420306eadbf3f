' Builds the text that router show commands display for frame relay PVCs, maps and LMI, telnet
' sessions and users, interface protocols and access lists. The data comes from an OleDb database
' through the shared connection con. Every routine takes the current device from the module
' variable deviceused, with prevdevused also used by the users view. Each routine runs queries
' whose table names come from module variables and writes its finished text into the shared
' buffer1. Interface names pass through functocheck_waninterfaces before they are shown. The map,
' LMI and users routines leave buffer1 as it was when they find nothing to show.
Imports Newtonsoft.Json.Linq
Imports System.IO.File
Imports Newtonsoft.Json
Imports System.Object
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO.Ports

Partial Module modciscocp

    ''' <summary>
    ''' Shows statistics for one PVC, whose DLCI is taken from the raw command in query_rec rather
    ''' than from showquery. Only the interface name comes from the database. Every counter and time
    ''' in the output is fixed text.
    ''' </summary>
    Private Sub disp_routerframerelaypvcdet(ByVal showquery As String)
        showquery = showquery + " pvc_num"
        Dim words() As String
        ' Splitting on single spaces means only a command of exactly four words yields a PVC
        ' number. For example, "show frame-relay pvc 102" gives words(3) = "102", so pvcnum is
        ' 102. With any other word count, pvcnum stays 0.
        words = Split(query_rec, " ")
        Dim pvcnum As Integer
        If UBound(words) = 3 Then
            ' The word is converted to Integer on assignment, so it must be numeric text.
            pvcnum = words(3)
        End If
        Dim intmtch As String
        ' The three-table join links each device to its interfaces (dev_no = ref) and each
        ' interface to its map rows (int_index = ref). pvcnum is an Integer, so splicing it into
        ' the SQL adds only digits.
        Dim selectcmd As New OleDb.OleDbCommand("SELECT " + frdevtble + ".dev_name, " + friptble + ".int_name," + frmaptble + ".dlci_num FROM (" + _
                                                        frdevtble + " INNER JOIN " + friptble + " ON " + frdevtble + ".dev_no = " + friptble + ".ref) INNER JOIN " + _
                                                        frmaptble + " ON " + friptble + ".int_index = " + frmaptble + ".ref where " + frdevtble + ".dev_name = ? and " + _
                                                        frmaptble + ".dlci_num =  " + CStr(pvcnum) + " ", _
                                                        con)
        ' OleDb binds the ? markers by position, not by name. A Nothing device name is sent as an
        ' empty string instead.
        selectcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        Dim oledbreader As OleDb.OleDbDataReader = selectcmd.ExecuteReader()

        ' Only the first matching map row is used, and its column 1 is the interface name.
        If oledbreader.HasRows Then
            oledbreader.Read()
            intmtch = oledbreader(1)

            ' The converted name is what appears in both places in the output.
            intmtch = functocheck_waninterfaces(intmtch)

            oledbreader.Close()
            buffer1 = "PVC Statistics for interface " + intmtch + " (Frame Relay DTE)" + vbCrLf + "DLCI = " _
                        + CStr(pvcnum) _
                        + " DLCI  USAGE  =  LOCAL,  PVC STATUS = ACTIVE, INTERFACE = " + intmtch + vbCrLf + "input pkts 15 output pkts 26 in bytes 508" + vbCrLf + "out bytes 638 dropped pkts 1 in FECN pkts 0" + _
                        vbCrLf + "in BECN pkts 0" + vbTab + "out FECN pkts 0" + vbTab + "out BECN pkts 0" + vbCrLf + "in DE pkts 0 out DE pkts 0" + vbCrLf + "out bcast pkts 0 out bcast bytes 0" + _
                        vbCrLf + "pvc create time 10:12:20, last time pvc status changed 11:17:15" + vbCrLf
        Else
            ' When no map row has this DLCI on the device, only the bare heading is shown.
            buffer1 = "PVC Statistics for interface" + vbCrLf
            oledbreader.Close()
        End If

    End Sub

    Private Sub disp_routerframerelaymapdet()
        Dim returnstring As String = ""
        Dim selectcmd As OleDb.OleDbCommand
        Dim oledbreader1 As OleDb.OleDbDataReader
        Dim oledbreader2 As OleDb.OleDbDataReader
        Dim subintnum As String = ""
        ' Same device, interface and map join as the PVC view, but with no DLCI filter. Columns 2
        ' to 6 are read by position below, so they must keep this order.
        selectcmd = New OleDb.OleDbCommand("SELECT " + frdevtble + ".dev_name, " + friptble + ".int_name, " + _
                                                frmaptble + ".dest_ipadd," + frmaptble + ".dlci_num," + frmaptble + ".broadcast," + frmaptble + ".frame_type," + frmaptble + ".subint_num FROM (" + _
                                                frdevtble + " INNER JOIN " + friptble + " ON " + frdevtble + ".dev_no = " + friptble + ".ref) INNER JOIN " + _
                                                frmaptble + " ON " + friptble + ".int_index = " + frmaptble + ".ref where " + frdevtble + ".dev_name = ? ", _
                                                con)
        selectcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        oledbreader1 = selectcmd.ExecuteReader()
        Dim intmtch As String

        ' Each map row's line is appended to returnstring, one line per map row.
        While oledbreader1.Read()
            ' interface_type is not a local here, so each row overwrites the shared module value.
            ' After the loop it holds the last map row's interface name.
            interface_type = oledbreader1(1)

            ' A second reader runs while oledbreader1 is still open on the same connection. It
            ' fetches the int_det line for this interface, which is shown in parentheses.
            selectcmd = New OleDb.OleDbCommand("SELECT int_det.line FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", _
                                                con)
            ' Positional binding: dev_name must be added before int_name to match the order of the
            ' ? markers.
            selectcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            selectcmd.Parameters.AddWithValue("@int_name", interface_type)

            oledbreader2 = selectcmd.ExecuteReader()
            ' A row with no int_det line shows an empty value.
            subintnum = ""
            If oledbreader2.HasRows Then
                oledbreader2.Read()
                subintnum = oledbreader2(0)
            End If
            oledbreader2.Close()

            intmtch = oledbreader1(1)

            intmtch = functocheck_waninterfaces(intmtch)

            ' A line break goes between rows but not before the first row.
            If returnstring <> "" Then returnstring = returnstring & vbCrLf
            returnstring = returnstring & intmtch + " (" + subintnum + ")" + " : ip " & _
                oledbreader1(2) & " " & "dlci " & oledbreader1(3) & ", Dynamic,"

            If oledbreader1(4) = True Then
                returnstring = returnstring + " Broadcast,"
            End If
            ' frame_type is appended straight after the comma with no space, and it is left out
            ' when it holds "NA".
            If oledbreader1(5) <> "NA" Then
                returnstring = returnstring & oledbreader1(5)
            End If
            returnstring = returnstring + " status defined, active"
        End While
        oledbreader1.Close()
        ' With no map rows, returnstring stays empty and buffer1 is not changed.
        If returnstring <> "" Then
            buffer1 = returnstring & vbCrLf
        End If
    End Sub


    ''' <summary>
    ''' Writes an LMI statistics block for each frame relay interface of the device. Only the
    ''' interface name and LMI type are read. All counters are constant text.
    ''' </summary>
    Private Sub disp_routerframerelaylmidet()

        Dim returnstring As String = ""
        Dim selectcmd As OleDb.OleDbCommand
        Dim oledbreader1 As OleDb.OleDbDataReader
        Dim interface_type As String = ""
        Dim lmitype As String
        Dim intmtch As String = ""

        ' SELECT * over the joined tables means the columns below are taken by ordinal. Adding or
        ' reordering a column in int_device or int_det shifts 3, 11 and 15.
        selectcmd = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", _
                                                 con)
        selectcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        oledbreader1 = selectcmd.ExecuteReader()
        While oledbreader1.Read()
            ' ifacetype is a shared module variable, so it ends up holding the last row's
            ' interface name.
            ifacetype = oledbreader1(3)
            intmtch = ifacetype
            intmtch = functocheck_waninterfaces(intmtch)
            interface_type = oledbreader1(11)
            lmitype = oledbreader1(15)

            ' Only "framerelay" rows produce text, each row adding its block.
            If interface_type = "framerelay" Then
                If returnstring <> "" Then returnstring = returnstring & vbCrLf
                ' The Space() widths line up the second counter column across the rows.
                returnstring = returnstring & "LMI Statistics for interface " + intmtch + " (Frame Relay DTE) LMI TYPE= " + lmitype + vbCrLf + _
                                "Invalid Unnumbered info" + Space(1) + "0" + _
                                "     Invalid Prot Disc" + Space(5) + "0" + vbCrLf + _
                                "Invalid dummy call ref" + Space(2) + "0" + "     Invalid Msg Type" + Space(6) + "0" + vbCrLf + _
                                "Invalid Status Message" + Space(2) + "0" + "     Invalid Lock Shift" + Space(4) + "0" + vbCrLf + _
                                "Invalid Information ID" + Space(2) + "0" + "     Invalid Report IE Len 0" + vbCrLf + _
                                "Invalid Report Request  0" + "     Invalid Keep IE Len" + Space(3) + "0" + vbCrLf + _
                                "Num Status Enq. Sent" + Space(4) + "9" + "     Num Status msgs Rcvd  0" + vbCrLf + _
                                "Num Update Status Rcvd" + Space(2) + "0" + "     Num Status Timeouts" + Space(3) + "9"


            End If
        End While
        oledbreader1.Close()
        ' When the device has no framerelay interfaces, buffer1 keeps its previous text.
        If returnstring <> "" Then
            buffer1 = returnstring & vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Builds a session table for the device with up to three rows. Each row comes from the hosts
    ''' stored under telneted_host1 to telneted_host3 and their session ids. The header is always
    ''' shown.
    ''' </summary>
    Private Sub disp_routersessiondet()
        Dim connerdevice_name As String = ""
        Dim connfrom1 As String = ""
        Dim connfrom2 As String = ""
        Dim connfrom3 As String = ""
        Dim connerdev1 As String = ""
        Dim connerdev2 As String = ""
        Dim rsltstring As String = ""
        Dim adpt As OleDb.OleDbDataAdapter
        Dim dtr As New DataTable
        Dim selectcmd As OleDb.OleDbCommand
        Dim oledbreader1 As OleDb.OleDbDataReader
        Dim dev_number As Integer = 0
        Dim ipadd As String
        ipadd = ""

        rsltstring = "Conn   Host      Address        Byte  Idle  Conn Name "

        ' rvblestble holds one row per Config_Variable and one column per device name. The value
        ' for this device is in the column whose name matches deviceused, compared
        ' case-insensitively.
        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telneted_host1' ",
                                          con)
        adpt.Fill(dtr)
        ' Only the first returned row is examined, because of the outer Exit For. If no column
        ' matches, connfrom1 stays empty.
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    connfrom1 = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next

        ' Rows are cleared so the next Fill starts from an empty table; the columns are kept
        ' because every query reads the same table. Without this, new rows would be added after
        ' the old row, and the first-row loop would keep reading the old data.
        dtr.Rows.Clear()

        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telneted_host2' ",
                                         con)
        adpt.Fill(dtr)
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    connfrom2 = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next

        dtr.Rows.Clear()
        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telneted_host3' ",
                                         con)
        adpt.Fill(dtr)
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    connfrom3 = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtr.Rows.Clear()

        ' The session id for a host is looked up in the telnetsession_id row, under the column
        ' named after that host rather than after this device.
        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' ",
                                         con)
        adpt.Fill(dtr)
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, connfrom1, CompareMethod.Text) = 0 Then
                    connerdev1 = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next

        dtr.Rows.Clear()

        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' ",
                                         con)
        adpt.Fill(dtr)
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, connfrom2, CompareMethod.Text) = 0 Then
                    connerdev2 = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next

        dtr.Rows.Clear()

        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' ",
                                         con)
        adpt.Fill(dtr)
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, connfrom3, CompareMethod.Text) = 0 Then
                    connerdevice_name = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtr.Rows.Clear()

        ' Row 1 is written even when host 1 or its session id is missing. In that case ipadd and
        ' the host column both show "nill".
        If connfrom1 <> "nill" And connfrom1 <> "" And (connerdev1 <> "" And connerdev1 <> "nill") Then
            ' The host must exist in rdevtble. The reader is read without a row check before
            ' column 0, its device number, is taken.
            selectcmd = New OleDb.OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
            selectcmd.Parameters.AddWithValue("@dev_name", connfrom1)
            oledbreader1 = selectcmd.ExecuteReader()
            oledbreader1.Read()
            dev_number = oledbreader1(0)
            oledbreader1.Close()

            ' The address shown comes from the remote host's interface whose next hop is this
            ' device, which is column 3. ipadd is reset before each later row, so a row with no
            ' matching interface shows no address.
            selectcmd = New OleDb.OleDbCommand("SELECT * from " + riptbl + " where next_hop_devname = ? and ref = " + dev_number.ToString + "   ", con)
            selectcmd.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            oledbreader1 = selectcmd.ExecuteReader()
            If oledbreader1.HasRows Then
                oledbreader1.Read()
                ipadd = oledbreader1(3)
            End If
            oledbreader1.Close()
        Else
            ipadd = "nill"
            connfrom1 = "nill"
        End If

        rsltstring = rsltstring + vbCrLf + connerdev1 + Space(7 - Len(connerdev1)) + connfrom1 + Space(Math.Max(0, 10 - Len(connfrom1))) + ipadd + Space(15 - Len(ipadd)) + "0     0     " + connfrom1

        ' Rows 2 and 3 appear only when both the host and its session id are present and are not
        ' "nill".
        If connfrom2 <> "" And connfrom2 <> "nill" And (connerdev2 <> "" And connerdev2 <> "nill") Then
            selectcmd = New OleDb.OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
            selectcmd.Parameters.AddWithValue("@dev_name", connfrom2)
            oledbreader1 = selectcmd.ExecuteReader()
            oledbreader1.Read()
            dev_number = oledbreader1(0)
            oledbreader1.Close()
            ipadd = ""

            selectcmd = New OleDb.OleDbCommand("SELECT * from " + riptbl + " where next_hop_devname = ? and ref = " + dev_number.ToString + "   ", con)
            selectcmd.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            oledbreader1 = selectcmd.ExecuteReader()
            If oledbreader1.HasRows Then
                oledbreader1.Read()
                ipadd = oledbreader1(3)
            End If
            oledbreader1.Close()

            rsltstring = rsltstring + vbCrLf + connerdev2 + Space(7 - Len(connerdev2)) + connfrom2 + Space(Math.Max(0, 10 - Len(connfrom2))) + ipadd + Space(15 - Len(ipadd)) + "0     0     " + connfrom2
        End If

        If connfrom3 <> "" And connfrom3 <> "nill" And (connerdevice_name <> "" And connerdevice_name <> "nill") Then
            selectcmd = New OleDb.OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
            selectcmd.Parameters.AddWithValue("@dev_name", connfrom3)
            oledbreader1 = selectcmd.ExecuteReader()
            oledbreader1.Read()
            dev_number = oledbreader1(0)
            oledbreader1.Close()
            ipadd = ""

            selectcmd = New OleDb.OleDbCommand("SELECT * from " + riptbl + " where next_hop_devname = ? and ref = " + dev_number.ToString + "   ", con)
            selectcmd.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            oledbreader1 = selectcmd.ExecuteReader()
            If oledbreader1.HasRows Then
                oledbreader1.Read()
                ipadd = oledbreader1(3)
            End If
            oledbreader1.Close()

            rsltstring = rsltstring + vbCrLf + connerdevice_name + Space(7 - Len(connerdevice_name)) + connfrom3 + Space(Math.Max(0, 10 - Len(connfrom3))) + ipadd + Space(15 - Len(ipadd)) + "0     0     " + connfrom3
        End If
        buffer1 = rsltstring + vbCrLf
    End Sub

    ''' <summary>
    ''' Shows one vty line when the device has a telnet session entry. The address shown is the
    ''' first NAT inside global address, or the first NAT pool start address, or the interface
    ''' address of prevdevused that points to this device, whichever is found first.
    ''' </summary>
    Private Sub disp_routerusersdet()
        Dim rsltstring As String = ""
        Dim adpt As OleDb.OleDbDataAdapter
        Dim dtr As New DataTable
        Dim session_line As String
        Dim users_name As String = ""
        Dim selectcmd As OleDb.OleDbCommand
        Dim oledbreader1 As OleDb.OleDbDataReader
        Dim dev_number As Integer = 0
        Dim ipadd As String
        ipadd = ""
        Dim telnetsess_ip As String
        rsltstring = "Line         User      Host(s)    Idle        Location"
        adpt = New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'telnetsession_id' ",
                                         con)
        adpt.Fill(dtr)
        ' Only the first telnetsession_id row is read. users_name is taken from the column
        ' matching deviceused, case-insensitively.
        For Each row As DataRow In dtr.Rows
            For Each column As DataColumn In dtr.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    session_line = column.ColumnName
                    users_name = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtr.Rows.Clear()

        ' prevdevused is looked up in rdevtble even when no session is found. dev_number stays 0
        ' when it is not there.
        selectcmd = New OleDb.OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        selectcmd.Parameters.AddWithValue("@dev_name", If(prevdevused, ""))
        oledbreader1 = selectcmd.ExecuteReader()
        If oledbreader1.Read() Then
            dev_number = oledbreader1(0)
        End If
        oledbreader1.Close()
        ' With no session, or a "nill" session, buffer1 is not changed.
        If users_name <> "" And users_name <> "nill" Then
            ' dev_number is 0 when prevdevused was not found, so this query then looks for
            ' interfaces with ref 0.
            selectcmd = New OleDb.OleDbCommand("SELECT * from " + riptbl + " where ref = " + dev_number.ToString + " and next_hop_devname = ?", con)
            selectcmd.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
            oledbreader1 = selectcmd.ExecuteReader()
            If oledbreader1.HasRows Then
                oledbreader1.Read()
                ipadd = oledbreader1(3)
            End If
            oledbreader1.Close()

            ' Only the first inside_global value in tbl_nat_inout is used, whatever its row.
            selectcmd = New OleDb.OleDbCommand("select inside_global from " + tbl_nat_inout, con)
            oledbreader1 = selectcmd.ExecuteReader()
            If oledbreader1.HasRows Then
                oledbreader1.Read()
                telnetsess_ip = oledbreader1(0)
                oledbreader1.Close()

            Else
                oledbreader1.Close()
                selectcmd = New OleDb.OleDbCommand("select beg_in_global from nat_pool", con)
                oledbreader1 = selectcmd.ExecuteReader()
                If oledbreader1.HasRows Then
                    oledbreader1.Read()
                    telnetsess_ip = oledbreader1(0)
                Else
                    ' Falls back to the interface address found above, which is empty when no
                    ' interface matched.
                    telnetsess_ip = ipadd
                End If
                oledbreader1.Close()
            End If


            ' The line number is fixed text. A prevdevused longer than 10 characters gets no
            ' padding.
            rsltstring = "*2 vty 0" + Space(5) + prevdevused + Space(Math.Max(0, 10 - Len(prevdevused))) + "idle       00:00:00    " + telnetsess_ip

            buffer1 = rsltstring + vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Lists each interface of the device with its operational and line protocol status under a
    ''' fixed global header. buffer1 is always set, even when there are no interfaces.
    ''' </summary>
    Private Sub procto_showrouter_protocols()
        Dim selectcmd As OleDb.OleDbCommand
        Dim oledbreader1 As OleDb.OleDbDataReader
        Dim operationalstatus As String
        Dim protocolstatus As String
        Dim rsltstring As String = ""
        Dim intmtch As String = ""
        rsltstring = "Global values:" + vbCrLf + "Internet Protocol routing is enabled"

        selectcmd = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", _
                                                 con)
        selectcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        oledbreader1 = selectcmd.ExecuteReader()
        ' Columns 3, 7 and 8 come from SELECT * over int_device joined to int_det, so they depend
        ' on the column order of those tables. interface_type is the shared module variable and is
        ' overwritten for each row.
        While oledbreader1.Read
            interface_type = oledbreader1(3)
            intmtch = interface_type

            intmtch = functocheck_waninterfaces(intmtch)

            operationalstatus = oledbreader1(7)
            protocolstatus = oledbreader1(8)
            rsltstring = rsltstring + vbCrLf + intmtch + " is " + operationalstatus + " , line protocol is " + protocolstatus
        End While
        oledbreader1.Close()

        buffer1 = rsltstring + vbCrLf

    End Sub

    ''' <summary>
    ''' Shows the standard access lists of the device, followed by the extended and named lists
    ''' returned by helper functions.
    ''' </summary>
    Private Sub disp_routeracclistdet()
        Dim selectcmd As OleDb.OleDbCommand
        Dim oledbreader1 As OleDb.OleDbDataReader
        Dim dev_num As Integer
        Dim accessliststr As String = ""
        Dim destaddr As String
        Dim accessrule As String
        Dim aclnumber As Integer
        Dim actionnconfigured As Boolean
        Dim extacclist As String = ""
        Dim nmaccllist As String = ""
        selectcmd = New OleDb.OleDbCommand("SELECT [" + rdevtble + "].[dev_no]  FROM " + rdevtble + _
                                        " where [" + rdevtble + "].[dev_name] = ? ", con)
        selectcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        oledbreader1 = selectcmd.ExecuteReader()
        ' If the device name is not in rdevtble, dev_num keeps the Integer default 0, and the
        ' access_list query uses ref_devce = 0.
        If oledbreader1.HasRows Then
            oledbreader1.Read()
            dev_num = oledbreader1(0)
        End If
        oledbreader1.Close()

        selectcmd = New OleDb.OleDbCommand("SELECT * FROM access_list where ref_devce = " + dev_num.ToString, con)
        oledbreader1 = selectcmd.ExecuteReader()

        While oledbreader1.Read()
            aclnumber = oledbreader1(0)
            destaddr = oledbreader1(1)
            ' wild_mask is a shared module variable, so it keeps the last row's wildcard after the
            ' loop.
            wild_mask = oledbreader1(2)
            actionnconfigured = oledbreader1(3)
            ' Column 3 set to True means deny and False means permit.
            If actionnconfigured Then
                accessrule = "deny"
            Else
                accessrule = "permit"
            End If
            If (destaddr = "0.0.0.0") And (wild_mask = "255.255.255.255") Then
                accessliststr = accessliststr + vbCrLf + "Standard IP access-list " + aclnumber.ToString + "(compiled)" + vbCrLf
                accessliststr = accessliststr + vbCrLf + accessrule + " " + "any"
            Else
                accessliststr = accessliststr + vbCrLf + "Standard IP access-list " + aclnumber.ToString + "(compiled)" + vbCrLf
                accessliststr = accessliststr + vbCrLf + accessrule + " " + destaddr + "  " + "wildcard bits " + wild_mask
            End If
        End While
        oledbreader1.Close()

        ' Both helpers receive the same dev_num, which is 0 when the device was not found. Their
        ' text is appended only when non-empty.
        extacclist = fetchextendedacclistdet(dev_num)
        nmaccllist = fetchnamedacclistdet(dev_num)
        If extacclist <> "" Then
            accessliststr = accessliststr + vbCrLf + extacclist
        End If
        If nmaccllist <> "" Then
            accessliststr = accessliststr + vbCrLf + nmaccllist
        End If

        ' Trim ignores the leading line breaks, so a device with no lists of any kind gets an
        ' empty buffer1 instead of blank lines.
        If Trim(accessliststr) <> "" Then
            buffer1 = accessliststr + vbCrLf
        Else
            buffer1 = ""
        End If
    End Sub


End Module
