' Lists the interfaces stored for the current device (the global deviceused). From that list the
' user can start configuring an unassigned interface, or edit and summarise a configured one. On
' load, checkfor_device_interfaceconfigured builds a radio button for each interface whose field 3
' is UA, NA or empty, and display_interfacedetails fills the grid from the same riptbl rows; both
' find those rows through functoret_devindex. The create and edit buttons turn an interface name
' into the global query_rec command, call multicmdlevelcheck2 and open the next form. The shared
' flag blnbutendis is set when an edit form opens; while it is set, edit and summary stay disabled
' and a user close is blocked.
Imports System.Data.OleDb

Public Class frminterfacesandconnections

    ''' <summary>
    ''' Radio buttons for unassigned interfaces. The array always keeps one empty slot past the last
    ''' button, so UBound equals the number of buttons and 0 means there are none.
    ''' </summary>
    Private rdointname() As RadioButton


    ''' <summary>
    ''' Runs each time the form regains focus, so the grid is rebuilt from the database after
    ''' another form may have changed it. The radio buttons are not rebuilt here.
    ''' </summary>
    Private Sub frminterfacesandconnections_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        display_interfacedetails()
        display_interfacefeatures()
        If blnbutendis = False Then
            butedit.Enabled = True
            butsummary.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only a user close is handled: while blnbutendis is True the close is cancelled, otherwise
    ''' blnisfrunning is cleared and the form is allowed to close.
    ''' </summary>
    Private Sub frminterfacesandconnections_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim blncancel As Boolean = e.Cancel
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                If blnbutendis = False Then
                    blnisfrunning = False
                    blncancel = False
                Else
                    blncancel = True
                    e.Cancel = blncancel
                End If
            Case Else
        End Select
    End Sub

    Private Sub butcreatenewconn_Click(sender As Object, e As EventArgs) Handles butcreatenewconn.Click
        Dim intradiochk As Integer, strtmp() As String, strsplit1 As String, strsplit2 As String, strtotal As String, strchk As String
        Dim strinp1 As String, strinp2 As String, strslotnum As String, intloc As Integer
        Dim blnintsel As Boolean = False

        ' With no radio buttons the selection check is skipped, and interfacetype_wizard keeps
        ' whatever value it already held.
        If UBound(rdointname) > 0 Then
            'fetching the selected interface from the radio button array
            For intradiochk = 0 To UBound(rdointname) - 1
                ' The loop stops at UBound - 1 because the last slot is always empty.
                If rdointname(intradiochk).Checked = True Then
                    ' Tag holds the raw database name, not the converted text shown on the button.
                    interfacetype_wizard = rdointname(intradiochk).Tag
                    blnintsel = True : Exit For
                End If
            Next
            If blnintsel = False Then
                MsgBox("Choose the interface type for configuration", vbOKOnly, "CYDEVEX") : Exit Sub
            End If
        End If

        prompt = "(config)#"
        'Forming the cmd as per the interface selected for configuration
        intloc = InStr(interfacetype_wizard, ".", CompareMethod.Binary)
        ' A dot marks a subinterface: the raw name is converted through functocheck_waninterfaces
        ' and point-to-point is appended to the command.
        If intloc > 0 Then
            strchk = interfacetype_wizard
            strchk = functocheck_waninterfaces(strchk)
            query_rec = "interface " & strchk & " point-to-point"
        Else
            strtmp = Split(interfacetype_wizard, "/", , CompareMethod.Binary)
            'strsplit1 - contains Interface name to cfg
            'strsplit2 - contains Slot number and subint for cfg
            If UBound(strtmp) > 0 Then
                ' For a name such as "WAN Slot 0/Serial1", the slot is the last character before
                ' the slash ("0"). The part after the slash splits into "Serial" and its last
                ' character "1", giving "Serial0/1". Exactly one character is taken as slot and
                ' one as port.
                If InStr(UCase(interfacetype_wizard), "WAN SLOT") > 0 Then
                    strsplit1 = strtmp(0)
                    strslotnum = Microsoft.VisualBasic.Right(strsplit1, 1)
                    strsplit2 = strtmp(1)
                    strinp1 = Microsoft.VisualBasic.Left(strsplit2, Len(strsplit2) - 1)
                    strinp2 = Microsoft.VisualBasic.Right(strsplit2, 1)
                    strtotal = strinp1 & strslotnum & "/" & strinp2
                    ' The global keeps the rebuilt name, so later forms see "Serial0/1" rather
                    ' than the WAN SLOT form.
                    interfacetype_wizard = strtotal
                    query_rec = "interface " & interfacetype_wizard
                Else
                    query_rec = "interface " & interfacetype_wizard
                End If
            Else
                query_rec = "interface " & interfacetype_wizard
            End If
        End If
        ' Called only after prompt and query_rec hold the new command level and interface command.
        Call multicmdlevelcheck2()
        ' The form is disposed before the wizard is shown, so none of its controls may be touched
        ' after this point.
        Call MyBase.Dispose()
        Dim intcfrm As New frminterfaceconfwizard
        intcfrm.Show()
    End Sub

    ''' <summary>
    ''' Column 1 gets field 3, which the edit and summary buttons treat as the IP address. Column 3
    ''' is always "0".
    ''' </summary>
    Private Sub display_interfacedetails()
        Dim inti As Integer = 0, intcnt As Integer
        Dim cmd As OleDbCommand, reader As OleDbDataReader, strstatus As String
        Dim blnstatus As Boolean

        dginterfacecon.Rows.Clear() 'Initially, the datagridview will be cleared.
        intcnt = functoret_devindex()
        cmd = New OleDbCommand("select * from " & riptbl & " where ref=" & intcnt, con)
        reader = cmd.ExecuteReader

        Do While reader.Read = True
            dginterfacecon.Rows.Add()
            Dim straddon As String = reader(2)
            straddon = functocheck_waninterfaces(straddon)
            ' Tag keeps the raw database name while Value shows the converted one; the
            ' encapsulation lookup uses Tag.
            dginterfacecon.Rows.Item(inti).Cells(0).Tag = reader(2)
            dginterfacecon.Rows.Item(inti).Cells(0).Value = straddon
            dginterfacecon.Rows.Item(inti).Cells(1).Value = reader(3)
            ' Field 10 is converted to Boolean: True shows Up and False shows Down.
            blnstatus = reader(10)
            If blnstatus = True Then
                strstatus = "Up"
            Else
                strstatus = "Down"
            End If
            dginterfacecon.Rows.Item(inti).Cells(4).Value = strstatus
            Dim strtype As String = reader(2)
            ' The match is case-insensitive and the first test that matches wins. FASTETHERNET and
            ' ETHERNET both map to Ethernet. A name matching none of the four keeps its raw text
            ' as the type, e.g. "Loopback0" stays "Loopback0".
            If InStr(UCase(strtype), "SERIAL") > 0 Then
                strtype = "Serial"
            ElseIf InStr(UCase(strtype), "FASTETHERNET") > 0 Then
                strtype = "Ethernet"
            ElseIf InStr(UCase(strtype), "ETHERNET") > 0 Then
                strtype = "Ethernet"
            ElseIf InStr(UCase(strtype), "VLAN1") > 0 Then
                strtype = "Vlan"
            End If
            dginterfacecon.Rows.Item(inti).Cells(2).Value = strtype
            dginterfacecon.Rows.Item(inti).Cells(3).Value = "0"
            ' Rows.Add appends, so inti tracks the index of the row just added.
            inti = inti + 1
        Loop
        reader.Close()
    End Sub


    ''' <summary>
    ''' Returns field 0 of the first rdevtble row whose dev_name equals deviceused, with Nothing
    ''' sent as "". Returns 0 when no row matches, because intdevind is never assigned in that case.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        '--------------------------------To return the index of the device from the record
        Dim sqlcmd As OleDbCommand, reader As OleDbDataReader, intdevind As Integer

        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' OleDb binds ? placeholders by position; the parameter name is only a label.
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = sqlcmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            intdevind = reader(0)
        End If
        reader.Close()
        Return intdevind
    End Function

    Private Sub frminterfacesandconnections_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run before checkfor_device_interfaceconfigured, which fills this single empty slot
        ' and then grows the array.
        ReDim rdointname(0) 'initializing the radio button array size as 0
        strcmddeldet = ""

        ' With dev_used_ind = 2 the creation and edit pages are disabled, and
        ' checkfor_device_interfaceconfigured exits at once, so no radio buttons are built.
        If dev_used_ind = 2 Then
            butcreatenewconn.Enabled = False
            tabpagecreateconn.Enabled = False
            tabpageeditinterface.Enabled = False
        End If
        Call checkfor_device_interfaceconfigured()

        Call procto_loadnetdgm()
        Call display_interfacedetails()
    End Sub


    Private Sub procto_loadnetdgm()
        Dim straddon As String = ""
        Dim intdotpos As Integer = InStrRev(ndgmpath, ".", , CompareMethod.Binary)
        ' PictureBox.Load throws if ndgmpath does not point to a readable image.
        picrouterdgm.Load(ndgmpath)
    End Sub

    Private Sub checkfor_device_interfaceconfigured()
        Dim strsplit1 As String = "", sqlcmd As OleDbCommand, reader As OleDbDataReader
        Dim strtemp4 As String, intcnt As Integer, intcnt2 As Integer = 0

        If dev_used_ind = 2 Then Exit Sub

        intcnt = functoret_devindex()
        sqlcmd = New OleDbCommand("select * from " & riptbl & " where ref=" & intcnt, con)
        reader = sqlcmd.ExecuteReader()

        Do While reader.Read = True
            strsplit1 = reader(3)
            ' Only interfaces with no usable value in field 3 get a button; the rest appear only
            ' in the grid.
            If strsplit1 = "UA" Or strsplit1 = "NA" Or strsplit1 = "" Then
                rdointname(intcnt2) = New RadioButton()
                strtemp4 = reader(2) 'interface name
                strtemp4 = functocheck_waninterfaces(strtemp4)
                ' Tag keeps the raw name for butcreatenewconn_Click, while Text shows the
                ' converted one.
                rdointname(intcnt2).Tag = reader(2)
                rdointname(intcnt2).Text = strtemp4
                rdointname(intcnt2).AutoSize = True
                rdointname(intcnt2).Visible = True
                grpcreateconn.Controls.Add(rdointname(intcnt2))
                ' The first button sits at (17, 48), and each later one goes 10 pixels below the
                ' previous. For example, a 17-pixel-high button at top 48 puts the next one at 75.
                If intcnt2 = 0 Then
                    rdointname(intcnt2).Location = New Point(17, 48)
                Else
                    rdointname(intcnt2).Left = rdointname(intcnt2 - 1).Left
                    rdointname(intcnt2).Top = rdointname(intcnt2 - 1).Top + rdointname(intcnt2 - 1).Height + 10
                End If
                ' Growing after each add is what leaves the trailing empty slot that the other
                ' methods rely on.
                ReDim Preserve rdointname(UBound(rdointname) + 1)
                intcnt2 = intcnt2 + 1
            End If
        Loop
        reader.Close()
        If UBound(rdointname) > 0 Then
            grpcreateconn.Enabled = True
            ' Moves the create button 10 pixels below the last radio button.
            butcreatenewconn.Top = rdointname(intcnt2 - 1).Top + rdointname(intcnt2 - 1).Height + 10
        Else
            grpcreateconn.Enabled = False
        End If

    End Sub


    Private Sub display_interfacefeatures()
        Dim strinttobe As String, struptobe As String
        Dim strmaskadd As String
        ' An empty grid leaves the interface label unchanged; otherwise it shows the first row's
        ' converted name.
        If dginterfacecon.Rows.Count = 0 Then Exit Sub
        strinttobe = dginterfacecon.Rows(0).Cells(0).Value
        struptobe = dginterfacecon.Rows(0).Cells(1).Value
        strmaskadd = fetchmaskaddfor_givenip(struptobe)

        lblinterfacename.Text = strinttobe

    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        Dim iv As Integer, introwtobeset As Integer
        Dim straddon As String, stripadd As String, strmaskadd As String
        Dim intloc As Integer, strtmp() As String, strsplit1 As String, strsplit2 As String, strtotal As String, strinp1 As String, strinp2 As String, strslotnum As String

        If dginterfacecon.Rows.Count = 0 Then MsgBox("Interface lis not found", vbOKOnly, "CYDEVEX") : Exit Sub
        introwtobeset = -1
        ' When several rows are selected, the one with the lowest index is used.
        For iv = 0 To dginterfacecon.Rows.Count - 1
            If dginterfacecon.Rows(iv).Selected = True Then introwtobeset = iv : Exit For
        Next

        If introwtobeset = -1 Then MsgBox("Please select a row for edit an interface", vbOKOnly, "CYDEVEX") : Exit Sub
        straddon = dginterfacecon.Rows(introwtobeset).Cells(0).Value
        ' The global gets the displayed name before any WAN SLOT rewrite, whereas the create path
        ' stores the rewritten name.
        interfacetype_wizard = straddon
        prompt = "(config)#"

        intloc = InStr(straddon, ".", CompareMethod.Binary)
        ' The grid value is already converted, so the dot branch does not call
        ' functocheck_waninterfaces again.
        If intloc > 0 Then
            query_rec = "interface " & straddon & " point-to-point"
        Else
            strtmp = Split(straddon, "/", , CompareMethod.Binary)
            'strsplit1 - contains Interface name to cfg
            'strsplit2 - contains Slot number and subint for cfg
            If UBound(strtmp) > 0 Then
                If InStr(UCase(straddon), "WAN SLOT") > 0 Then
                    strsplit1 = strtmp(0) : strslotnum = Microsoft.VisualBasic.Right(strsplit1, 1)
                    strsplit2 = strtmp(1)
                    strinp1 = Microsoft.VisualBasic.Left(strsplit2, Len(strsplit2) - 1)
                    strinp2 = Microsoft.VisualBasic.Right(strsplit2, 1)
                    strtotal = strinp1 & strslotnum & "/" & strinp2
                    straddon = strtotal
                    query_rec = "interface " & straddon
                Else
                    query_rec = "interface " & straddon
                End If
            Else
                query_rec = "interface " & straddon
            End If
        End If
        Call multicmdlevelcheck2()
        stripadd = dginterfacecon.Rows(introwtobeset).Cells(1).Value
        strmaskadd = fetchmaskaddfor_givenip(stripadd)

        ' Edit and summary stay disabled while blnbutendis is True. Activated re-enables them, and
        ' FormClosing allows a user close, only once the flag is False again.
        blnbutendis = True : butedit.Enabled = False : butsummary.Enabled = False
        Dim intfeaturedit As New frminterfacefeatureedit(stripadd, strmaskadd)
        intfeaturedit.Show()

    End Sub

    ''' <summary>
    ''' Returns the mask of the first riptbl row for this device with the given IP, or "" when none
    ''' matches. The device index is looked up again on every call.
    ''' </summary>
    Private Function fetchmaskaddfor_givenip(devipadd As String) As String
        Dim rdrtmp4 As OleDbDataReader, strtmp4 As OleDbCommand, devind As Integer
        Dim strmask As String = ""

        devind = functoret_devindex()

        strtmp4 = New OleDbCommand("select mask from " & riptbl & " where ref=" & devind & " and ip=?", con)
        strtmp4.Parameters.AddWithValue("@ip", If(devipadd, ""))
        rdrtmp4 = strtmp4.ExecuteReader

        If rdrtmp4.HasRows Then
            rdrtmp4.Read()
            strmask = rdrtmp4(0)
        End If
        rdrtmp4.Close()
        Return strmask

    End Function

    ''' <summary>
    ''' Joins int_device to int_det on int_index = ref and returns ordinal 11 of the combined SELECT
    ''' * row, so the result depends on the column order of both tables. Returns "" when no row
    ''' matches.
    ''' </summary>
    Private Function fetchencapfor_interface(devintname As String) As String
        Dim strtmp4 As OleDbDataReader, strtmp5 As OleDbCommand
        Dim strencap As String = ""

        strtmp5 = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name=?", con)
        strtmp5.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        strtmp5.Parameters.AddWithValue("@int_name", If(devintname, ""))

        strtmp4 = strtmp5.ExecuteReader
        If strtmp4.HasRows Then
            strtmp4.Read()
            strencap = strtmp4(11)
        End If
        strtmp4.Close()
        Return strencap
    End Function

    Private Sub dginterfacecon_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dginterfacecon.CellClick

    End Sub

    Private Sub butsummary_Click(sender As Object, e As EventArgs) Handles butsummary.Click
        Dim iv As Integer, introwtobeset As Integer
        Dim stripadd As String, strmaskadd As String, strinttobe As String, strstatustobe As String

        If dginterfacecon.Rows.Count = 0 Then MsgBox("Interface lis not found", vbOKOnly, "CYDEVEX") : Exit Sub
        introwtobeset = -1
        For iv = 0 To dginterfacecon.Rows.Count - 1
            If dginterfacecon.Rows(iv).Selected = True Then introwtobeset = iv : Exit For
        Next

        ' The row is chosen the same way as in butedit_Click: the first selected row, or a message
        ' when none is selected.
        If introwtobeset = -1 Then MsgBox("Please select a row to view the summary", vbOKOnly, "CYDEVEX") : Exit Sub
        strinttobe = dginterfacecon.Rows(introwtobeset).Cells(0).Value
        stripadd = dginterfacecon.Rows(introwtobeset).Cells(1).Value
        strstatustobe = dginterfacecon.Rows(introwtobeset).Cells(4).Value

        ' A status other than Up or Down leaves the label's text and visibility as a previous
        ' summary set them.
        If UCase(strstatustobe) = "UP" Then
            lblintup.Visible = True : lblintup.Text = "Up"
        ElseIf UCase(strstatustobe) = "DOWN" Then
            lblintup.Visible = True : lblintup.Text = "Down"
        End If


        strmaskadd = fetchmaskaddfor_givenip(stripadd)
        lblipaddsubnetmaskvalue.Text = stripadd & "/" & strmaskadd

        ' Looks up encapsulation by the raw stored name in int_det.int_name.
        lblencapvalue.Text = fetchencapfor_interface(CStr(dginterfacecon.Rows(introwtobeset).Cells(0).Tag))
        lblinterfacename.Text = strinttobe

    End Sub
End Class
