Imports System.Data.OleDb
''' <summary>
''' Dialog for one interface's settings. Values are read through the OLE DB connection con for the
''' device in deviceused and the interface in interface_type. Each address box holds one octet.
''' </summary>
Public Class frminterfacefeatureedit
    ''' <summary>
    ''' Starts as the address the caller passed in. Load may replace a "UA" value with the DHCP
    ''' lookup result. fetch_interface_status then searches riptbl by whatever this holds, so it
    ''' serves as the row key as well as the displayed value.
    ''' </summary>
    Dim devipadd As String
    ''' <summary>
    ''' Mask counterpart of devipadd. It is only split into the mask boxes and is never used as a
    ''' lookup key.
    ''' </summary>
    Dim devmaskadd As String
    ''' <summary>
    ''' intipadd and intmaskadd are dotted quads, or "UA" when the interface has no address.
    ''' </summary>
    Sub New(ByVal intipadd As String, ByVal intmaskadd As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        devipadd = intipadd
        ' Both fields are set before Load runs, because Load reads them to choose between the DHCP
        ' branch and the plain display.
        devmaskadd = intmaskadd
    End Sub
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    Private Sub frminterfacefeatureedit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Me.Close() also reports UserClosing, so Cancel, OK and the title-bar close all reset
        ' blnbutendis.
        If e.CloseReason = CloseReason.UserClosing Then
            ' This form only ever writes False to blnbutendis, and only on a user-initiated close.
            ' Other close reasons leave the flag as it was.
            blnbutendis = False
        End If
    End Sub
    ''' <summary>
    ''' Load fills every group from the database before the dialog appears. All lookups key on the
    ''' shared values deviceused and interface_type, so those must be set before the form is opened.
    ''' </summary>
    Private Sub frminterfacefeatureedit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selects the only item, "Static IP address".
        cboipadd.SelectedIndex = 0
        ' Both gateway controls are hidden first, so a device other than dev_used_ind 3 shows no
        ' gateway controls at all rather than an empty group.
        lbldefgateway.Visible = False
        grpdefgateway.Visible = False
        ' The gateway group stays hidden unless dev_used_ind is 3, and only then is the gateway
        ' read.
        If dev_used_ind = 3 Then
            lbldefgateway.Visible = True
            grpdefgateway.Visible = True
            ' The gateway is read only when its group is shown. For every other device the gateway
            ' boxes stay empty, and the defaultgateway case in checkfor_useranswers then builds
            ' "...".
            fetch_defgatewayaddress()
        End If

        ' "UA" marks an interface with no assigned address. Ethernet interfaces may then take an
        ' address from the DHCP lookup. Any other interface, or a lookup that also returns "UA",
        ' leaves the boxes empty.
        If devipadd = "UA" Then
            ' The test is a case-insensitive substring search. "FastEthernet0/1" and "ethernet1"
            ' both qualify, while "Serial0/0" skips the lookup and devipadd stays "UA".
            If InStr(UCase(interface_type), "ETHERNET") > 0 Or InStr(UCase(interface_type), "FASTETHERNET") > 0 Then
                ' The lookups overwrite both fields even when they return "UA". From here on the
                ' fields hold the lookup result rather than the caller's value.
                devipadd = fnd_dhcp_add(interface_type, deviceused)
                devmaskadd = fnd_dhcp_maskadd(interface_type, deviceused)
                ' Display needs both parts. If only the mask comes back "UA", neither address nor
                ' mask is shown, yet devipadd keeps the looked-up address for
                ' fetch_interface_status.
                If devipadd <> "UA" And devmaskadd <> "UA" Then
                    dispipadd(devipadd)
                    dispipmask(devmaskadd)
                End If
            End If
        Else
            ' Loopback interfaces skip the main address boxes. Their address is shown in the
            ' loopback group by fetch_loopbackadress.
            If InStr(UCase(interface_type), "LOOPBACK") = 0 Then
                dispipadd(devipadd)
                dispipmask(devmaskadd)
            End If
        End If
        ' Order matters here. fetch_interface_status looks up devipadd, which the DHCP branch
        ' above may have replaced.
        fetch_loopbackadress()
        fetch_interface_status()
        fetch_encap_type()
        ' The bandwidth, keepalive and clock-rate readers run the same join with different
        ' columns. Each opens and closes its own reader on con before the next one starts.
        fetch_bandwidthforinterface()
        fetch_keepalives()
        fetch_clockrate_forinterface()
        ' The title uses interfacetype_wizard, while every lookup above keys on interface_type.
        ' The two shared values are read independently here.
        Me.Text = "Interface Feature Edit Dialog - " + interfacetype_wizard
        txtipadd1.Focus()
    End Sub
    ''' <summary>
    ''' Reads one column from the interface detail row for this device and interface and shows it in
    ''' the keepalive box. The first matching row wins, and an absent row leaves the box untouched.
    ''' </summary>
    Private Sub fetch_keepalives()
        Dim cmdstr As String = ""
        Dim cmd As New OleDbCommand("SELECT int_det.keepalive FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        ' OLE DB binds ? placeholders by position, not by name. dev_name must therefore be added
        ' before int_name to match the order in the WHERE clause.
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        cmd.Parameters.AddWithValue("@int_name", interface_type)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            cmdstr = dr(0)
        End If
        ' The reader is closed before the method returns, so the next fetch_* call can run its own
        ' command on con.
        dr.Close()
        ' "Not Set" marks an unconfigured value and leaves the box blank. A missing row gives the
        ' same blank result.
        If cmdstr <> "Not Set" Then
            txtkeepalives.Text = cmdstr
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as fetch_keepalives, with the bandwidth column and txtbandwidth.
    ''' </summary>
    Private Sub fetch_bandwidthforinterface()
        Dim cmdstr As String = ""
        Dim cmd As New OleDbCommand("SELECT int_det.bandwidth FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        cmd.Parameters.AddWithValue("@int_name", interface_type)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            cmdstr = dr(0)
        End If
        dr.Close()
        ' Same "Not Set" rule as keepalives.
        If cmdstr <> "Not Set" Then
            txtbandwidth.Text = cmdstr
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as fetch_keepalives, with the clock_rate column and txtclockrate.
    ''' </summary>
    Private Sub fetch_clockrate_forinterface()
        Dim cmdstr As String = ""
        Dim cmd As New OleDbCommand("SELECT int_det.clock_rate FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        cmd.Parameters.AddWithValue("@int_name", interface_type)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            cmdstr = dr(0)
        End If
        dr.Close()
        ' Same "Not Set" rule as keepalives.
        If cmdstr <> "Not Set" Then
            txtclockrate.Text = cmdstr
        End If
    End Sub
    ''' <summary>
    ''' Looks up the device's loopback row in riptbl and shows its address and mask in the loopback
    ''' group. This does not depend on which interface the dialog is editing.
    ''' </summary>
    Private Sub fetch_loopbackadress()
        Dim devref As Integer = functoret_devindex()
        Dim dr As OleDb.OleDbDataReader
        Dim loopbackaddress As String = ""
        Dim loopbackmaskaddress As String = ""
        ' Only the first loopback row of this device is used. ref is the value from
        ' functoret_devindex.
        Dim cmd As New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & devref & " and int_name like 'loopback%'", con)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            ' Column order follows the select list: dr(0) is ip and dr(1) is mask.
            loopbackaddress = dr(0)
            loopbackmaskaddress = dr(1)
        End If
        dr.Close()
        ' Empty and "UA" both mean no loopback is configured. Address and mask are checked
        ' separately, so one can be shown without the other.
        If loopbackaddress <> "" And loopbackaddress <> "UA" Then
            disploopbackadd(loopbackaddress)
        End If
        If loopbackmaskaddress <> "" And loopbackmaskaddress <> "UA" Then
            disploopbackmaskadd(loopbackmaskaddress)
        End If
    End Sub
    ''' <summary>
    ''' Reads the default gateway for the current device from the variables table, whose
    ''' 'default_gateway' row holds one value per device column.
    ''' </summary>
    Private Sub fetch_defgatewayaddress()
        Dim dt As DataTable = New DataTable
        Dim defgatewayadd As String = ""
        Dim damap As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        ' Fill loads every matching row into dt at once, so no reader stays open on con while the
        ' columns are scanned.
        damap.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                ' The variables table holds one column per device. Compare mode 1 matches the
                ' device name ignoring case.
                If StrComp(col.ColumnName, deviceused, 1) = 0 Then
                    ' For deviceused "r1" and columns Config_Variable, R1 and R2, the R1 cell is
                    ' taken and the column loop stops.
                    defgatewayadd = dr.Item(col)
                    Exit For
                End If
            Next
            ' Leaves after the first row, so only the first 'default_gateway' row is read.
            Exit For
        Next
        ' "", "UA", "NA" and "Unassigned" all mean no gateway, and the boxes stay blank.
        If defgatewayadd <> "" And defgatewayadd <> "UA" And defgatewayadd <> "NA" And defgatewayadd <> "Unassigned" Then
            disp_defgatewayipadd(defgatewayadd)
        End If
    End Sub
    Private Sub disp_defgatewayipadd(ByVal strdefgatewayipadd As String)
        Dim dummyssc2 As String()
        dummyssc2 = Split(strdefgatewayipadd, ".")
        If UBound(dummyssc2) > 0 Then
            txtdefgate1.Text = dummyssc2(0)
            txtdefgate2.Text = dummyssc2(1)
            txtdefgate3.Text = dummyssc2(2)
            txtdefgate4.Text = dummyssc2(3)
        End If
    End Sub
    ''' <summary>
    ''' Runs the same join with SELECT *. dr(11) is therefore the twelfth column of int_device's
    ''' columns followed by int_det's, and reordering either table's columns changes which field is
    ''' read.
    ''' </summary>
    Private Sub fetch_encap_type()
        Dim cmd As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name=?", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        cmd.Parameters.AddWithValue("@int_name", interface_type)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            Dim encapinfo As String = dr(11)
        End If
        dr.Close()
    End Sub
    ''' <summary>
    ''' Sets the status combo from the int_status flag of the riptbl row whose ip equals devipadd
    ''' and whose ref is this device's index.
    ''' </summary>
    Private Sub fetch_interface_status()
        Dim devref As Integer = functoret_devindex()
        Dim intstatus As Boolean
        ' The row is found by the displayed interface address, so a "UA" address replaced on load
        ' is the one searched.
        Dim cmd As New OleDbCommand("select int_status from " & riptbl & " where ip=? and ref=" & devref, con)
        cmd.Parameters.AddWithValue("@ip", devipadd)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ' int_status is read into a Boolean, so the column is expected to hold a yes/no value.
            intstatus = dr(0)
        End If
        ' With no matching row, intstatus keeps its default False and the combo shows "Disable".
        If intstatus = True Then
            cbointstatus.Text = "Enable"
        Else
            cbointstatus.Text = "Disable"
        End If
        ' The reader stays open while the combo is set and is closed last. Nothing else runs on
        ' con in between.
        dr.Close()
    End Sub
    ''' <summary>
    ''' Returns column 0 of the rdevtble row named deviceused. fetch_loopbackadress and
    ''' fetch_interface_status each call it, so the device table is queried once per call rather
    ''' than cached.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim devref As Integer
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ' Column 0 of the device table is taken as the index. An unknown device name returns
            ' 0.
            devref = dr(0)
        End If
        dr.Close()
        Return devref
    End Function
    ''' <summary>
    ''' Splits the interface address into txtipadd1 to txtipadd4. Setting each box's Text raises its
    ''' TextChanged handler, so a three-digit part such as 192 is range-checked there as it is
    ''' placed.
    ''' </summary>
    Private Sub dispipadd(ByVal pcipadd As String)
        Dim dummyssc2 As String()
        dummyssc2 = Split(pcipadd, ".")
        ' Same dotted-quad rule as disp_defgatewayipadd.
        If UBound(dummyssc2) > 0 Then
            txtipadd1.Text = dummyssc2(0)
            txtipadd2.Text = dummyssc2(1)
            txtipadd3.Text = dummyssc2(2)
            txtipadd4.Text = dummyssc2(3)
        End If
    End Sub
    ''' <summary>
    ''' The loopback address boxes also run their TextChanged range check as each part is placed.
    ''' </summary>
    Private Sub disploopbackadd(ByVal pcipadd As String)
        Dim dummyssc2 As String()
        dummyssc2 = Split(pcipadd, ".")
        ' Same dotted-quad rule, filling the loopback address boxes.
        If UBound(dummyssc2) > 0 Then
            txtloopback1.Text = dummyssc2(0)
            txtloopback2.Text = dummyssc2(1)
            txtloopback3.Text = dummyssc2(2)
            txtloopback4.Text = dummyssc2(3)
        End If
    End Sub
    Private Sub disploopbackmaskadd(ByVal pcipadd As String)
        Dim dummyssc2 As String()
        dummyssc2 = Split(pcipadd, ".")
        ' Same dotted-quad rule, filling the loopback mask boxes.
        If UBound(dummyssc2) > 0 Then
            txtloopbacksubmask1.Text = dummyssc2(0)
            txtloopbacksubmask2.Text = dummyssc2(1)
            txtloopbacksubmask3.Text = dummyssc2(2)
            txtloopbacksubmask4.Text = dummyssc2(3)
        End If
    End Sub
    ''' <summary>
    ''' Placing "255" in a mask box raises that box's TextChanged handler, which checks the range
    ''' and moves focus to the next mask box.
    ''' </summary>
    Private Sub dispipmask(ByVal pcmaskadd As String)
        Dim dummyssc2 As String()
        dummyssc2 = Split(pcmaskadd, ".")
        ' Same dotted-quad rule, filling the interface mask boxes.
        If UBound(dummyssc2) > 0 Then
            txtsubnetmask1.Text = dummyssc2(0)
            txtsubnetmask2.Text = dummyssc2(1)
            txtsubnetmask3.Text = dummyssc2(2)
            txtsubnetmask4.Text = dummyssc2(3)
        End If
    End Sub
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        ' Nothing is validated or written. The dialog closes after the notice.
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "CYDEVEX")
        Me.Close()
    End Sub
    ''' <summary>
    ''' Compares the dialog's current values with the stored correct answers for lab gintlabind and
    ''' this device, and marks each one that matches. Columns are read by position: 1 is the device,
    ''' 2 and 3 are answer texts, and 5 is the setting name.
    ''' </summary>
    Private Sub checkfor_useranswers()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim devname As String
        Dim configanswer As String
        Dim corconfig As String
        Dim cmdval As String = ""
        Dim ipadd As String = ""
        Dim maskadd As String = ""
        ' Reset first, so the flag ends True only when this pass completes the lab.
        gblnlabsuccess = False
        ' gintlabind is concatenated as a number while devname is bound, so the single placeholder
        ' matches the single parameter.
        cmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        dr = cmd.ExecuteReader()
        ' The reader stays open for the whole loop while checkfor_corans and
        ' update_labanswerstable run further commands on con.
        While dr.Read()
            devname = dr(1)
            configanswer = dr(2)
            corconfig = dr(3)
            Dim intname As String = dr(5)
            ' The query already filters on devname, and this check compares again in VB before any
            ' value is built. A setting name that matches none of the branches below leaves cmdval
            ' as built for the previous row, or "" on the first row.
            If devname = deviceused Then
                ' dr(5) names the setting this row checks. Each branch builds the string in the
                ' stored answer's format.
                If intname = "staticipadd" Then 'interface ipadd
                    ' The address is joined only if any box has text. All four empty gives "", and
                    ' a partial entry keeps its gaps: boxes 10, empty, 0 and 1 give "10..0.1".
                    If txtipadd1.Text <> "" Or txtipadd2.Text <> "" Or txtipadd3.Text <> "" Or txtipadd4.Text <> "" Then
                        ipadd = txtipadd1.Text & "." & txtipadd2.Text & "." & txtipadd3.Text & "." & txtipadd4.Text
                    End If
                    If txtsubnetmask1.Text <> "" Or txtsubnetmask2.Text <> "" Or txtsubnetmask3.Text <> "" Or txtsubnetmask4.Text <> "" Then
                        maskadd = txtsubnetmask1.Text & "." & txtsubnetmask2.Text & "." & txtsubnetmask3.Text & "." & txtsubnetmask4.Text
                    End If
                    cmdval = interfacetype_wizard & "#" & ipadd & "#" & maskadd
                ElseIf intname = "interfacestatus" Then 'interface status
                    ' cbointstatus holds "Enable" or "Disable", set by fetch_interface_status or
                    ' chosen by the user, giving for example "F0#Enable".
                    cmdval = interfacetype_wizard & "#" & cbointstatus.Text
                ElseIf intname = "keepalives" Then 'keepalives
                    cmdval = interfacetype_wizard & "#" & txtkeepalives.Text
                ElseIf intname = "bandwidth" Then  'bandwidth
                    cmdval = interfacetype_wizard & "#" & txtbandwidth.Text
                ElseIf intname = "clockrate" Then  'clockrate
                    cmdval = interfacetype_wizard & "#" & txtclockrate.Text
                ElseIf intname = "loopbackaddr" Then  'loopbackaddress
                    Dim loopbackadd As String
                    Dim maskadd1 As String
                    ' Unlike the interface address, the loopback parts are always joined. Empty
                    ' boxes give "..." and a cmdval of "...#...".
                    loopbackadd = txtloopback1.Text & "." & txtloopback2.Text & "." & txtloopback3.Text & "." & txtloopback4.Text
                    maskadd1 = txtloopbacksubmask1.Text & "." & txtloopbacksubmask2.Text & "." & txtloopbacksubmask3.Text & "." & txtloopbacksubmask4.Text
                    cmdval = loopbackadd & "#" & maskadd1
                ElseIf intname = "defaultgateway" Then 'defaultgateway
                    ' The gateway answer carries no interface prefix, only the dotted address.
                    cmdval = txtdefgate1.Text & "." & txtdefgate2.Text & "." & txtdefgate3.Text & "." & txtdefgate4.Text
                End If
                ' The comparison ignores case, so "enable" matches a stored "Enable".
                If UCase(cmdval) = UCase(corconfig) Then
                    ' Marks every answer row for this lab and device whose expected value equals
                    ' corconfig.
                    Dim cmdupd As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    ' Parameters are added as devname then corans, matching the order of the two
                    ' placeholders.
                    cmdupd.Parameters.AddWithValue("@devname", deviceused)
                    cmdupd.Parameters.AddWithValue("@corans", corconfig)
                    cmdupd.ExecuteNonQuery()
                    ' Runs after each matched row. Once all of this device's answers are marked,
                    ' the lab-level row is updated.
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Sets the lab-level success flag for this lab and device, and is called once checkfor_corans
    ''' reports every answer marked.
    ''' </summary>
    Private Sub update_labanswerstable()
        ' Reads the lab-level success flag for this lab and device.
        Dim cmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        Dim labsucess As Boolean
        If dr.HasRows Then
            dr.Read()
            labsucess = dr(0)
        End If
        dr.Close()
        ' A missing row also reads as False. The flag is then set and an update that touches no
        ' row is sent.
        If labsucess = False Then
            ' gblnlabsuccess becomes True only in the pass that flips labsuccess. A later pass
            ' finds labsuccess already true and leaves the global False, as reset at the start of
            ' checkfor_useranswers.
            gblnlabsuccess = True
            ' yes is a boolean literal in this SQL dialect, the same form checkfor_corans uses
            ' when counting marked answers.
            Dim cmdupd As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupd.Parameters.AddWithValue("@devname", deviceused)
            cmdupd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Counts all answer rows for this lab and device, then counts those whose userans is set. With
    ''' 3 rows and 2 marked the counts are 3 and 2, giving False. Marking the third gives 3 and 3,
    ''' giving True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmdc As OleDbCommand
        Dim drc As OleDbDataReader
        Dim ccount As Integer
        Dim ccount1 As Integer
        cmdc = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdc.Parameters.AddWithValue("@devname", deviceused)
        drc = cmdc.ExecuteReader()
        ' count(*) without GROUP BY yields exactly one row, so Read is called without a HasRows
        ' check.
        drc.Read()
        ccount = drc(0)
        drc.Close()
        cmdc = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmdc.Parameters.AddWithValue("@devname", deviceused)
        drc = cmdc.ExecuteReader()
        drc.Read()
        ccount1 = drc(0)
        drc.Close()
        ' With zero answer rows for the device, 0 = 0 counts as complete.
        If ccount = ccount1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Checks a dotted quad given as text. A "/" or any character other than digits and dots fails
    ''' at once. Otherwise the text must split into four parts, each from 0 to 255.
    ''' </summary>
    Private Function validateipaddandmask(ByVal cmdval As String) As Boolean
        If InStr(cmdval, "/") > 0 Then
            validateipaddandmask = False
            Exit Function
        ElseIf condto_check_aplphanumeric(cmdval) = False Then
            validateipaddandmask = False
            Exit Function
        End If
        Dim dummyssc1 As String()
        Dim i As Integer
        dummyssc1 = Split(cmdval, ".")
        Dim uprg As Integer
        uprg = UBound(dummyssc1)
        ' Exactly four parts are needed. Any other count leaves the result at its default, False.
        If uprg = 3 Then
            For i = 0 To uprg
                validateipaddandmask = False
                If dummyssc1(i) <> "" Then
                    ' String-to-number comparison: "255" passes, while "256" fails and stops the
                    ' loop.
                    If dummyssc1(i) >= 0 And dummyssc1(i) <= 255 Then
                        validateipaddandmask = True
                    Else
                        validateipaddandmask = False
                        Exit For
                    End If
                End If
            Next i
        End If
    End Function
    ''' <summary>
    ''' Returns True only when every character is a digit or a dot. Empty input returns False,
    ''' because the loop never runs and filter1 keeps its initial False.
    ''' </summary>
    Private Function condto_check_aplphanumeric(ByVal cmdval As String) As Boolean
        Dim i As Integer
        Dim char1 As Integer
        Dim str1 As String
        Dim filter1 As Boolean = False
        str1 = cmdval
        ' Each pass reads the first character of str1 and then drops it, so pass k looks at
        ' character k of cmdval. "1.a" passes "1" and "." and stops at "a".
        For i = 1 To Len(cmdval)
            char1 = Asc(Microsoft.VisualBasic.Left(str1, 1))
            ' 48 to 57 are the ASCII codes for digits 0 to 9, and 46 is the dot.
            If char1 >= 48 And char1 <= 57 Or char1 = 46 Then
                ' And binds tighter than Or, so the test reads as (48 to 57) Or 46.
                filter1 = True
            Else
                filter1 = False
                Exit For
            End If
            str1 = Microsoft.VisualBasic.Right(str1, Len(str1) - 1) 'delete the extracted first charcater in the string and assign it back to chk
        Next
        condto_check_aplphanumeric = filter1
    End Function
    ''' <summary>
    ''' Returns True when iploopbackadd is already used elsewhere. It checks three sources in turn:
    ''' riptbl rows on other devices, the 'FastEthernet1_ip_address' row of the variables table
    ''' under another device's column, and every subint_ip in frmaptble.
    ''' </summary>
    Private Function check_iprepeatfuncfor_loopbackaddress(ByVal iploopbackadd As String) As Boolean
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim intcount As Integer
        Dim dt As DataTable = New DataTable
        ' Counts rows on other devices that carry this address. The join ties each address to its
        ' device through dev_no and ref.
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where ip = ?", con)
        cmd.Parameters.AddWithValue("@ip", iploopbackadd)
        dr = cmd.ExecuteReader()
        intcount = 0
        While dr.Read()
            ' Rows belonging to deviceused are skipped, so the device's own interfaces never
            ' count. Two matching rows on other devices give intcount 2.
            If dr(0) <> deviceused Then
                intcount = intcount + 1
            End If
        End While
        dr.Close()
        ' Fill reads all rows before the column scan, the same approach as
        ' fetch_defgatewayaddress.
        Dim damap As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        damap.Fill(dt)
        Dim fvalue As Boolean = False
        For Each dr2 As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                ' The variables table's columns are device names. A match under any other device's
                ' column counts as a repeat. Only the first row is examined.
                If CStr(dr2.Item(col)) = iploopbackadd And StrComp(col.ColumnName, deviceused, 1) <> 0 Then
                    fvalue = True
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The riptbl reader was closed above, so con is free for this query.
        cmd = New OleDbCommand("SELECT subint_ip from " & frmaptble & " ", con)
        dr = cmd.ExecuteReader()

        Dim founddub As Boolean = False
        While dr.Read()
            ' The map table's sub-interface addresses are checked for every device, this one
            ' included.
            If dr(0) = iploopbackadd Then
                founddub = True
                ' The first match ends the scan, and later rows are not read.
                Exit While
            End If
        End While
        dr.Close()
        ' True means the address is already in use: by another device row, in the
        ' variables table, or in the map table.
        If intcount >= 1 Or fvalue = True Or founddub = True Then
            check_iprepeatfuncfor_loopbackaddress = True
        Else
            check_iprepeatfuncfor_loopbackaddress = False
        End If
    End Function
    ''' <summary>
    ''' Checks the three optional numeric boxes in the order keepalive, bandwidth, clockrate, and
    ''' stops at the first failure. Non-digit text gets a message but stays in the box. Only an
    ''' out-of-range number is cleared.
    ''' </summary>
    Private Function validateipmaskdefgateway() As Boolean
        ' Starts True. Each failing check shows a message, and an out-of-range value is cleared
        ' and focused for re-entry. Empty boxes are not checked.
        validateipmaskdefgateway = True
        If txtkeepalives.Text <> "" Then
            ' "30" passes both the digit check and the range. "30s" fails condtocheck_numeric and
            ' shows the invalid-keepalive message instead.
            If condtocheck_numeric(txtkeepalives.Text) = True Then
                ' Only digits reach here, so no negative value occurs. 0 to 3600 is accepted.
                If Val(txtkeepalives.Text) > 3600 Then
                    validateipmaskdefgateway = False
                    MsgBox("keepalive must be between 0 to 3600", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtkeepalives.Text = ""
                    txtkeepalives.Focus()
                    Exit Function
                End If
            Else
                MsgBox("Please enter valid keepalive timer", MsgBoxStyle.OkOnly, "CYDEVEX")
                validateipmaskdefgateway = False
                Exit Function
            End If
        End If
        If txtbandwidth.Text <> "" Then
            ' "64" is accepted. "50000" exceeds 44736, so the box is cleared and focused.
            If condtocheck_numeric(txtbandwidth.Text) = True Then
                ' Values above 44736 are rejected.
                If Val(txtbandwidth.Text) < 0 Or Val(txtbandwidth.Text) > 44736 Then
                    validateipmaskdefgateway = False
                    MsgBox("Bandwidth value must be between 0 to 44376", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtbandwidth.Text = ""
                    txtbandwidth.Focus()
                    Exit Function
                End If
            Else
                MsgBox("Please enter valid bandwidth", MsgBoxStyle.OkOnly, "CYDEVEX")
                validateipmaskdefgateway = False
                Exit Function
            End If
        End If
        If txtclockrate.Text <> "" Then
            ' "64000" lies in range. "100" is below 300 and is cleared.
            If condtocheck_numeric(txtclockrate.Text) = True Then
                ' Accepted range is 300 to 8000000. This is the last check, so failing it still
                ' returns False without Exit Function.
                If Val(txtclockrate.Text) < 300 Or Val(txtclockrate.Text) > 8000000 Then
                    validateipmaskdefgateway = False
                    MsgBox("Clockrate value must be between 300 to 8000000", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtclockrate.Text = ""
                    txtclockrate.Focus()
                End If
            Else
                MsgBox("Please enter valid clockrate", MsgBoxStyle.OkOnly, "CYDEVEX")
                validateipmaskdefgateway = False
                Exit Function
            End If
        End If
    End Function
    ''' <summary>
    ''' Digits-only test used by validateipmaskdefgateway. It walks the string the same way as
    ''' condto_check_aplphanumeric.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim i As Integer
        Dim char1 As Integer
        Dim str1 As String
        ' Starts False, so empty input returns False. The callers here only pass non-empty text.
        Dim filter1 As Boolean = False
        str1 = cmdval
        For i = 1 To Len(cmdval)
            char1 = Asc(Microsoft.VisualBasic.Left(str1, 1))
            ' Digits only. Unlike condto_check_aplphanumeric, a dot is rejected, so "1.5" fails.
            If char1 >= 48 And char1 <= 57 Then
                filter1 = True
            Else
                filter1 = False
                Exit For
            End If
            str1 = Microsoft.VisualBasic.Right(str1, Len(str1) - 1) 'delete the extracted first charcater in the string and assign it back to chk
        Next
        condtocheck_numeric = filter1
    End Function
#Region "Validations for new ip address and sub net mask and def gateway"
    ''' <summary>
    ''' Right arrow moves to the next octet box whatever the caret position. The first box has no
    ''' Left target.
    ''' </summary>
    Private Sub txtipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd2.Focus()
        End If
    End Sub
    Private Sub txtipadd1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd1.KeyPress
        ' Only digits and control keys such as Backspace get through, so Val never sees letters
        ' typed here.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtipadd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd1.TextChanged
        ' MaxLength is 3, so length 3 means the box is full. A valid octet moves focus to the next
        ' box, since the dot key is filtered out. "192" advances and "300" clears the box.
        ' Clearing raises TextChanged again with length 0, which does nothing.
        If Len(txtipadd1.Text) >= 3 Then
            ' Val of a digits-only string is never negative, so only the upper bound can fail.
            If Val(txtipadd1.Text) >= 0 And Val(txtipadd1.Text) <= 255 Then
                txtipadd2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd1.Text = ""
                txtipadd1.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The middle boxes handle both arrows, moving one box each way.
    ''' </summary>
    Private Sub txtipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd1.Focus()
        End If
    End Sub
    Private Sub txtipadd2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtipadd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd2.TextChanged
        If Len(txtipadd2.Text) >= 3 Then
            If Val(txtipadd2.Text) >= 0 And Val(txtipadd2.Text) <= 255 Then
                txtipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd2.Text = ""
                txtipadd2.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtipadd3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd3.TextChanged
        If Len(txtipadd3.Text) >= 3 Then
            If Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255 Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub
    Private Sub txtipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            ' Moving right from the last octet enters the mask, which triggers the default mask in
            ' txtsubnetmask1_GotFocus.
            txtsubnetmask1.Focus()
        End If
    End Sub
    Private Sub txtipadd4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtipadd4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd4.TextChanged
        If Len(txtipadd4.Text) >= 3 Then
            If Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255 Then
                ' A full last octet enters the mask box and its GotFocus default.
                txtsubnetmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reaching the mask is refused until the address is complete. txtipadd1 accepts only digits,
    ''' so Split on "." yields one part, the whole first octet, which the string-to-number
    ''' comparisons below classify.
    ''' </summary>
    Private Sub txtsubnetmask1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask1.GotFocus
        ' The mask can be entered only after all four address octets are filled. The first empty
        ' octet takes focus back before the message appears.
        If txtipadd1.Text = "" Then
            txtipadd1.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd2.Text = "" Then
            txtipadd2.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd3.Text = "" Then
            txtipadd3.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd4.Text = "" Then
            txtipadd4.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd4.Text <> "" Then
            Dim dummyssc2 As String()
            dummyssc2 = Split(txtipadd1.Text, ".")
            If dummyssc2(0) >= 0 And dummyssc2(0) <= 127 Then
                ' This runs on every focus, so a mask typed earlier is overwritten.
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 0
                txtsubnetmask3.Text = 0
                txtsubnetmask4.Text = 0
                Exit Sub
            ElseIf dummyssc2(0) >= 128 And dummyssc2(0) <= 191 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 255
                txtsubnetmask3.Text = 0
                txtsubnetmask4.Text = 0
                Exit Sub
            ElseIf dummyssc2(0) >= 192 And dummyssc2(0) <= 223 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 255
                txtsubnetmask3.Text = 255
                txtsubnetmask4.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first mask box has no Left handler, so Left there does not move back to the address.
    ''' </summary>
    Private Sub txtsubnetmask1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask2.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask1.TextChanged
        If Len(txtsubnetmask1.Text) >= 3 Then
            If Val(txtsubnetmask1.Text) >= 0 And Val(txtsubnetmask1.Text) <= 255 Then
                txtsubnetmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubnetmask1.Text = ""
                txtsubnetmask1.Focus()
            End If
        End If
    End Sub
    Private Sub txtsubnetmask2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask1.Focus()
        End If
    End Sub

    Private Sub txtsubnetmask2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask2.TextChanged
        If Len(txtsubnetmask2.Text) >= 3 Then
            If Val(txtsubnetmask2.Text) >= 0 And Val(txtsubnetmask2.Text) <= 255 Then
                txtsubnetmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubnetmask2.Text = ""
                txtsubnetmask2.Focus()
            End If
        End If
    End Sub
    Private Sub txtsubnetmask3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask2.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtsubnetmask3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask3.TextChanged
        If Len(txtsubnetmask3.Text) >= 3 Then
            If Val(txtsubnetmask3.Text) >= 0 And Val(txtsubnetmask3.Text) <= 255 Then
                txtsubnetmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubnetmask3.Text = ""
                txtsubnetmask3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' In the last mask box only Left is handled. A full valid value moves on to OK through
    ''' TextChanged instead.
    ''' </summary>
    Private Sub txtsubnetmask4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtsubnetmask3.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask4.TextChanged
        If Len(txtsubnetmask4.Text) >= 3 Then
            If Val(txtsubnetmask4.Text) >= 0 And Val(txtsubnetmask4.Text) <= 255 Then
                ' In the last mask box, focus moves to OK instead of to another octet.
                butok.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubnetmask4.Text = ""
                txtsubnetmask4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The loopback boxes follow the same arrow, digit and range rules as the interface address
    ''' boxes.
    ''' </summary>
    Private Sub txtloopback1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopback1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtloopback2.Focus()
        End If
    End Sub

    Private Sub txtloopback1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopback1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopback1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopback1.TextChanged
        If Len(txtloopback1.Text) >= 3 Then
            If Val(txtloopback1.Text) >= 0 And Val(txtloopback1.Text) <= 255 Then
                txtloopback2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopback1.Text = ""
                txtloopback1.Focus()
            End If
        End If
    End Sub
    Private Sub txtloopback2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopback2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtloopback3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtloopback1.Focus()
        End If
    End Sub

    Private Sub txtloopback2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopback2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopback2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopback2.TextChanged
        If Len(txtloopback2.Text) >= 3 Then
            If Val(txtloopback2.Text) >= 0 And Val(txtloopback2.Text) <= 255 Then
                txtloopback3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopback2.Text = ""
                txtloopback2.Focus()
            End If
        End If
    End Sub
    Private Sub txtloopback3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopback3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtloopback4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtloopback2.Focus()
        End If
    End Sub

    Private Sub txtloopback3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopback3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopback3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopback3.TextChanged
        If Len(txtloopback3.Text) >= 3 Then
            If Val(txtloopback3.Text) >= 0 And Val(txtloopback3.Text) <= 255 Then
                txtloopback4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopback3.Text = ""
                txtloopback3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right arrow in the last loopback box is not handled. Only a full valid octet moves on, via
    ''' TextChanged to the loopback mask.
    ''' </summary>
    Private Sub txtloopback4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopback4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtloopback3.Focus()
        End If
    End Sub
    Private Sub txtloopback4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopback4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopback4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopback4.TextChanged
        If Len(txtloopback4.Text) >= 3 Then
            If Val(txtloopback4.Text) >= 0 And Val(txtloopback4.Text) <= 255 Then
                ' A full last loopback octet enters the loopback mask box and its GotFocus
                ' default.
                txtloopbacksubmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopback4.Text = ""
                txtloopback4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The gateway boxes use the same arrow, digit and range rules.
    ''' </summary>
    Private Sub txtdefgate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate2.Focus()
        End If
    End Sub
    Private Sub txtdefgate1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A full valid gateway octet advances through the group, and the last one moves to OK.
    ''' </summary>
    Private Sub txtdefgate1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate1.TextChanged
        If Len(txtdefgate1.Text) >= 3 Then
            If Val(txtdefgate1.Text) >= 0 And Val(txtdefgate1.Text) <= 255 Then
                txtdefgate2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate1.Text = ""
                txtdefgate1.Focus()
            End If
        End If
    End Sub

    Private Sub txtdefgate2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdefgate1.Focus()
        End If
    End Sub

    Private Sub txtdefgate2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdefgate2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate2.TextChanged
        If Len(txtdefgate2.Text) >= 3 Then
            If Val(txtdefgate2.Text) >= 0 And Val(txtdefgate2.Text) <= 255 Then
                txtdefgate3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate2.Text = ""
                txtdefgate2.Focus()
            End If
        End If
    End Sub
    Private Sub txtdefgate3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtdefgate4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtdefgate2.Focus()
        End If
    End Sub
    Private Sub txtdefgate3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtdefgate3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate3.TextChanged
        If Len(txtdefgate3.Text) >= 3 Then
            If Val(txtdefgate3.Text) >= 0 And Val(txtdefgate3.Text) <= 255 Then
                txtdefgate4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate3.Text = ""
                txtdefgate3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right from the last gateway box goes to the loopback mask. If the loopback address is
    ''' incomplete, that box's GotFocus sends focus back to the first empty loopback box with a
    ''' message.
    ''' </summary>
    Private Sub txtdefgate4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdefgate4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtdefgate3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            txtloopbacksubmask1.Focus()
        End If
    End Sub
    Private Sub txtdefgate4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefgate4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdefgate4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdefgate4.TextChanged
        If Len(txtdefgate4.Text) >= 3 Then
            If Val(txtdefgate4.Text) >= 0 And Val(txtdefgate4.Text) <= 255 Then
                ' In the last gateway box, focus moves to OK.
                butok.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdefgate4.Text = ""
                txtdefgate4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule for the loopback address and its mask.
    ''' </summary>
    Private Sub txtloopbacksubmask1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopbacksubmask1.GotFocus
        If txtloopback1.Text = "" Then
            txtloopback1.Focus()
            MsgBox("invalid loopback address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtloopback2.Text = "" Then
            txtloopback2.Focus()
            MsgBox("invalid loopback address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtloopback3.Text = "" Then
            txtloopback3.Focus()
            MsgBox("invalid loopback address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtloopback4.Text = "" Then
            txtloopback4.Focus()
            MsgBox("invalid loopback address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtloopback4.Text <> "" Then
            Dim dummyssc2 As String()
            ' As in txtsubnetmask1_GotFocus, the digits-only box yields its whole first octet from
            ' the split.
            dummyssc2 = Split(txtloopback1.Text, ".")
            ' Same classful default as the interface mask, for example 10 gives 255.0.0.0.
            If dummyssc2(0) >= 0 And dummyssc2(0) <= 127 Then
                ' Setting txtloopbacksubmask1 to "255" runs its TextChanged handler when the text
                ' changes, which moves focus to txtloopbacksubmask2.
                txtloopbacksubmask1.Text = 255
                txtloopbacksubmask2.Text = 0
                txtloopbacksubmask3.Text = 0
                txtloopbacksubmask4.Text = 0
                Exit Sub
            ElseIf dummyssc2(0) >= 128 And dummyssc2(0) <= 191 Then
                txtloopbacksubmask1.Text = 255
                txtloopbacksubmask2.Text = 255
                txtloopbacksubmask3.Text = 0
                txtloopbacksubmask4.Text = 0
                Exit Sub
            ElseIf dummyssc2(0) >= 192 And dummyssc2(0) <= 223 Then
                txtloopbacksubmask1.Text = 255
                txtloopbacksubmask2.Text = 255
                txtloopbacksubmask3.Text = 255
                txtloopbacksubmask4.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first loopback mask box has no Left handler.
    ''' </summary>
    Private Sub txtloopbacksubmask1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopbacksubmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtloopbacksubmask2.Focus()
        End If
    End Sub
    Private Sub txtloopbacksubmask1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopbacksubmask1.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same three-digit check as the other octet boxes, here chaining through the loopback mask
    ''' group.
    ''' </summary>
    Private Sub txtloopbacksubmask1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopbacksubmask1.TextChanged
        If Len(txtloopbacksubmask1.Text) >= 3 Then
            If Val(txtloopbacksubmask1.Text) >= 0 And Val(txtloopbacksubmask1.Text) <= 255 Then
                txtloopbacksubmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopbacksubmask1.Text = ""
                txtloopbacksubmask1.Focus()
            End If
        End If
    End Sub
    Private Sub txtloopbacksubmask2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopbacksubmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtloopbacksubmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtloopbacksubmask1.Focus()
        End If
    End Sub

    Private Sub txtloopbacksubmask2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopbacksubmask2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopbacksubmask2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopbacksubmask2.TextChanged
        If Len(txtloopbacksubmask2.Text) >= 3 Then
            If Val(txtloopbacksubmask2.Text) >= 0 And Val(txtloopbacksubmask2.Text) <= 255 Then
                txtloopbacksubmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopbacksubmask2.Text = ""
                txtloopbacksubmask2.Focus()
            End If
        End If
    End Sub
    Private Sub txtloopbacksubmask3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopbacksubmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtloopbacksubmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtloopbacksubmask2.Focus()
        End If
    End Sub

    Private Sub txtloopbacksubmask3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopbacksubmask3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopbacksubmask3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopbacksubmask3.TextChanged
        If Len(txtloopbacksubmask3.Text) >= 3 Then
            If Val(txtloopbacksubmask3.Text) >= 0 And Val(txtloopbacksubmask3.Text) <= 255 Then
                txtloopbacksubmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopbacksubmask3.Text = ""
                txtloopbacksubmask3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only Left is handled in the last loopback mask box. A full valid value moves to OK through
    ''' TextChanged.
    ''' </summary>
    Private Sub txtloopbacksubmask4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtloopbacksubmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtloopbacksubmask3.Focus()
        End If
    End Sub
    Private Sub txtloopbacksubmask4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtloopbacksubmask4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtloopbacksubmask4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtloopbacksubmask4.TextChanged
        If Len(txtloopbacksubmask4.Text) >= 3 Then
            If Val(txtloopbacksubmask4.Text) >= 0 And Val(txtloopbacksubmask4.Text) <= 255 Then
                ' As with the other last boxes, a valid final loopback mask octet hands focus to
                ' OK.
                butok.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtloopbacksubmask4.Text = ""
                txtloopbacksubmask4.Focus()
            End If
        End If
    End Sub
    Private Sub cbointstatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbointstatus.KeyPress
        ' Swallows typed characters, so the combo can only hold a list value, "Enable" or
        ' "Disable". Arrow keys are not KeyPress events and still change the selection.
        e.Handled = True
    End Sub
    Private Sub cboipadd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboipadd.KeyPress
        ' Same for the address-mode combo, whose only entry is selected on load.
        e.Handled = True
    End Sub
#End Region
End Class
