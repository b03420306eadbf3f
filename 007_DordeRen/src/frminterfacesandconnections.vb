Imports System.Data.OleDb
Public Class frminterfacesandconnections
    Dim rdointname() As RadioButton   'radio buttons for interface names - called in form load events 

    Private Sub frminterfacesandconnections_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated also fires right after Load and on every return to this form, so the grid is
        ' rebuilt each time; Rows.Clear keeps rows from doubling.
        display_interfacedetails()
        display_interfacefeatures()
        If (blnbutendis = False) Then
            'enable the buttons on the form activated event
            butedit.Enabled = True
            butsummary.Enabled = True
        End If
    End Sub

    Private Sub frminterfacesandconnections_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'prevent form from being closed externally - using X or Alt F4
        If e.CloseReason = CloseReason.UserClosing Then
            ' A user close is cancelled while blnbutendis is True, which butedit_Click sets when
            ' the feature editor opens; closes for other reasons pass through.
            If blnbutendis = False Then
                blnisfrunning = False
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub butcreatenewconn_Click(sender As Object, e As EventArgs) Handles butcreatenewconn.Click

        Dim chkrdo As Boolean = False
        Dim slotnum, nuname, alfname As String
        Dim Wanarr() As String
        'check whether anyone of the rdo is selected
        If UBound(rdointname) > 0 Then
            For j As Integer = 0 To UBound(rdointname) - 1
                If rdointname(j).Checked Then
                    interfacetype_wizard = rdointname(j).Tag
                    chkrdo = True
                    Exit For
                End If
            Next
            If chkrdo = False Then
                MsgBox("Choose the interface type for configuration", vbOKOnly, "CYDEVEX")
                Exit Sub
            End If
        End If

        prompt = "(config)#"
        'choose interface level command
        If (InStr(interfacetype_wizard, ".") > 0) Then
            Dim intnt As String = interfacetype_wizard
            intnt = functocheck_waninterfaces(intnt)
            query_rec = "interface " & intnt & " point-to-point"
        Else
            Wanarr = Split(interfacetype_wizard, "/")
            If UBound(Wanarr) > 0 Then
                If (InStr(UCase(interfacetype_wizard), "WAN SLOT") > 0) Then
                    ' One character each is taken for slot and port, e.g. "WAN Slot 2/Serial0"
                    ' gives slotnum "2", alfname "Serial", wanpref "0" and so "Serial2/0".
                    slotnum = Microsoft.VisualBasic.Right(Wanarr(0), 1) '2
                    nuname = Wanarr(1)
                    alfname = Microsoft.VisualBasic.Left(nuname, Len(nuname) - 1) 'serial
                    Dim wanpref As String = Microsoft.VisualBasic.Right(nuname, 1) '0
                    interfacetype_wizard = alfname & slotnum & "/" & wanpref  'serial2/0

                    query_rec = "interface " & interfacetype_wizard
                Else
                    query_rec = "interface " & interfacetype_wizard

                End If
            Else
                query_rec = "interface " & interfacetype_wizard

            End If
        End If

        multicmdlevelcheck2()

        ' This form is disposed before the wizard is shown, so the wizard opens without it.
        Me.Dispose()
        Dim obj As New frminterfaceconfwizard
        obj.Show()

    End Sub

    Private Sub display_interfacedetails()
        Dim rowind As Integer = 0
        Dim seldevind As Integer
        'call the function
        dginterfacecon.Rows.Clear()
        seldevind = functoret_devindex()
        Dim cmd As New OleDb.OleDbCommand("select * from " & riptbl & " where ref=" & seldevind, con)
        Dim rdr As OleDbDataReader = cmd.ExecuteReader
        While rdr.Read
            'use the rdr(0/1) to get value from the table and assign it to the 
            Dim devstat As String
            dginterfacecon.Rows.Add()
            Dim wanint As String = rdr(2)
            wanint = functocheck_waninterfaces(wanint)
            ' Tag keeps the raw database name and Value the converted display name; the edit
            ' handler reads Value and the encapsulation lookup reads Tag.
            dginterfacecon.Rows(rowind).Cells(0).Tag = rdr(2)
            dginterfacecon.Rows(rowind).Cells(0).Value = wanint
            dginterfacecon.Rows(rowind).Cells(1).Value = rdr(3)
            'if the int status is true then the status cell value is Up else Down
            If rdr(10) Then
                devstat = "Up"
            Else
                devstat = "Down"
            End If
            dginterfacecon.Rows(rowind).Cells(4).Value = devstat
            Dim devintstr As String
            devintstr = rdr(2)
            ' Names matching none of these show the raw interface name as the type.
            If (InStr(UCase(devintstr), "SERIAL") > 0) Then
                devintstr = "Serial"
            ElseIf (InStr(UCase(devintstr), "FASTETHERNET") > 0) Then
                devintstr = "Ethernet"
            ElseIf (InStr(UCase(devintstr), "ETHERNET") > 0) Then
                devintstr = "Ethernet"
            ElseIf (InStr(UCase(devintstr), "VLAN1") > 0) Then
                devintstr = "Vlan"
            End If

            dginterfacecon.Rows(rowind).Cells(2).Value = devintstr
            ' Slot is always shown as "0", and Description is left empty.
            dginterfacecon.Rows(rowind).Cells(3).Value = "0"
            rowind = rowind + 1

        End While
        rdr.Close()

    End Sub

    Private Function functoret_devindex() As Integer
        'fucntion to retrive the deviceused index
        Dim cmd As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        Dim sader As OleDbDataReader = cmd.ExecuteReader
        Dim indofdev As Integer
        If sader.HasRows Then
            sader.Read()
            indofdev = sader(0)
        End If
        sader.Close()
        ' Returns 0 when no device matches, and callers then query with ref=0.
        Return indofdev

    End Function

    Private Sub frminterfacesandconnections_Load(sender As Object, e As EventArgs) Handles Me.Load
        ReDim rdointname(0)
        ' With dev_used_ind 2 both tabs are disabled and checkfor_device_interfaceconfigured loads
        ' nothing, leaving no radio buttons.
        If (dev_used_ind = 2) Then
            'if deviceused is 2 means disable this form
            butcreatenewconn.Enabled = False
            tabpagecreateconn.Enabled = False
            tabpageeditinterface.Enabled = False
        End If
        checkfor_device_interfaceconfigured()
        procto_loadnetdgm()
        display_interfacedetails()
    End Sub
    Private Sub procto_loadnetdgm()
        Dim typpos As Integer
        typpos = InStrRev(ndgmpath, ".")
        picrouterdgm.Load(Replace(ndgmpath, "\", "/"))
        picrouterdgm.Image = New Bitmap(picrouterdgm.Image)
    End Sub

    Private Sub checkfor_device_interfaceconfigured()
        'for dev interface list for build new connection tab
        'useful to check the interface status from the db and populate the 
        'corresponding interafce names in the rdo buttons for (create connection tab) 
        Dim rdr1 As OleDb.OleDbDataReader
        Dim seldevind As Integer
        Dim statch As String = ""
        Dim i As Integer = 0
        If dev_used_ind <> 2 Then
            seldevind = functoret_devindex()
            Dim cmd1 As New OleDb.OleDbCommand("select * from " & riptbl & " where ref=" & seldevind, con)
            rdr1 = cmd1.ExecuteReader
            While rdr1.Read
                'rdr(0/1) - used for get value from int_det tbl
                statch = rdr1(3)
                'for default and the configured int the status char is NA or UA only - then the name is to displayed accordingly
                If statch = "UA" Or statch = "NA" Or statch = "" Then
                    rdointname(i) = New RadioButton
                    Dim wanint As String = rdr1(2)
                    wanint = functocheck_waninterfaces(wanint)
                    rdointname(i).Tag = rdr1(2)
                    rdointname(i).Text = wanint
                    rdointname(i).AutoSize = True
                    rdointname(i).Visible = True
                    ' All buttons share grpcreateconn, so checking one unchecks the others.
                    grpcreateconn.Controls.Add(rdointname(i))
                    If (i = 0) Then
                        ' The first button sits below lblselconn; each later one goes 10 pixels
                        ' under the one before.
                        rdointname(i).Location = New Drawing.Point(17, 48)
                    Else
                        rdointname(i).Left = rdointname(i - 1).Left
                        rdointname(i).Top = rdointname(i - 1).Top + rdointname(i - 1).Height + 10
                    End If
                    ' The array always keeps one empty slot at the end, so UBound equals the
                    ' number of buttons made; loops run to UBound - 1, and UBound > 0 means at
                    ' least one button exists.
                    ReDim Preserve rdointname(UBound(rdointname) + 1)
                    i = i + 1
                End If
            End While
            rdr1.Close()
            If UBound(rdointname) > 0 Then
                grpcreateconn.Enabled = True
                ' i is at least 1 here because UBound > 0; the button moves 10 pixels below the
                ' last radio button.
                butcreatenewconn.Top = rdointname(i - 1).Top + rdointname(i - 1).Height + 10
            Else
                grpcreateconn.Enabled = False

            End If
        End If

    End Sub

    Private Sub display_interfacefeatures()
        Dim ipadd, subnetmask, intname As String
        ' Only row 0 is used here, and an empty grid shows nothing.
        If dginterfacecon.Rows.Count = 0 Then
            Exit Sub
        End If
        'retrive the first row from dginterfacecon 
        'pass the first col value to lblinterfacename.text
        intname = dginterfacecon.Rows(0).Cells(0).Value()
        ipadd = dginterfacecon.Rows(0).Cells(1).Value()
        subnetmask = fetchmaskaddfor_givenip(ipadd)
        lblinterfacename.Text = intname

    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        'we cant edit all the interface status like up/administratively shutdown but the individual 
        'feature like encap - nat and act_list
        Dim seleventinterface As String
        If dginterfacecon.Rows.Count = 0 Then
            MsgBox("Interface lis not found", vbOKOnly, "CYDEVEX")
            Exit Sub
        End If
        Dim selrowind As Integer = -1
        ' With the grid's default selection mode a row counts as selected only when picked by its
        ' row header, so a selected cell alone leaves selrowind at -1. The lowest selected index
        ' wins.
        For i As Integer = 0 To dginterfacecon.Rows.Count - 1
            'find whether the row is selected
            If (dginterfacecon.Rows(i).Selected = True) Then
                selrowind = i
                Exit For
            End If
        Next
        If (selrowind = -1) Then
            MsgBox("Please select a row for edit an interface", vbOKOnly, "CYDEVEX")
            Exit Sub
        End If
        seleventinterface = dginterfacecon.Rows(selrowind).Cells(0).Value
        interfacetype_wizard = seleventinterface
        prompt = "(config)#"
        ' The cell value has already been through functocheck_waninterfaces, so unlike the create
        ' handler it is not converted again.
        If (InStr(seleventinterface, ".") > 0) Then
            query_rec = "interface " & seleventinterface & " point-to-point"
        Else
            Dim wanarr() As String
            wanarr = Split(seleventinterface, "/")
            If UBound(wanarr) > 0 Then
                If (InStr(UCase(seleventinterface), "WAN SLOT") > 0) Then
                    Dim slotnum, nuname, alfname As String
                    slotnum = Microsoft.VisualBasic.Right(wanarr(0), 1)
                    nuname = wanarr(1)
                    alfname = Microsoft.VisualBasic.Left(nuname, Len(nuname) - 1) 'serial
                    Dim wanpref As String = Microsoft.VisualBasic.Right(nuname, 1) '0
                    seleventinterface = alfname & slotnum & "/" & wanpref  'serial2/0
                    query_rec = "interface " & seleventinterface
                Else
                    query_rec = "interface " & seleventinterface
                End If
            Else
                query_rec = "interface " & seleventinterface
            End If
        End If
        multicmdlevelcheck2()
        Dim seleventipaddstr As String
        seleventipaddstr = dginterfacecon.Rows(selrowind).Cells(1).Value
        Dim sub_net_addr As String
        'fucntion to pass the ipaddstr value and the fucntion return the netaddr which will be the subnet address assigned for the corresponding interface - passed as the interface ipaddrss/subent mask|
        sub_net_addr = fetchmaskaddfor_givenip(seleventipaddstr)
        'open frminterfacefeaturesedit and pass the values seleventipadd and subnetaddr values to it
        'delc values in mod
        blnbutendis = True
        butedit.Enabled = False
        butsummary.Enabled = False
        Dim frminfeatedit As New frminterfacefeatureedit(seleventipaddstr, sub_net_addr)
        frminfeatedit.Show()

    End Sub
    Private Function fetchmaskaddfor_givenip(ByVal devipadd As String) As String
        'fetch the netmaks for the interface by passing the ipadd of the interface 
        'basically first get the deviceused index - then pass into select query to get the Netaddr value from the intdet table 
        Dim subnetaddr As String = ""
        Dim seldevind As Integer
        seldevind = functoret_devindex()
        Dim cmd As New OleDbCommand("select mask from " & riptbl & " where ref=" & seldevind & " and ip=?", con)
        cmd.Parameters.AddWithValue("@ip", devipadd)
        Dim sadr As OleDbDataReader = cmd.ExecuteReader()
        If sadr.HasRows Then
            sadr.Read()
            ' With no matching row the empty string is returned; if several interfaces share the
            ' IP, the first row read wins.
            subnetaddr = sadr(0) 'for getting 0 th value from the table 255.255.255.0
        End If
        sadr.Close()
        Return subnetaddr 'return into editinterfafaceconf property
    End Function

    Private Function fetchencapfor_interface(ByVal devintname As String) As String
        'basically first get the deviceused index - then pass into select query to get the encap value from the intdet table 
        Dim encapval As String = ""
        Dim sadr As OleDbDataReader
        Dim cmd As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name=?", con)
        ' OLE DB binds parameters by position, so these must stay in the order of the ? marks;
        ' their names are not matched.
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        cmd.Parameters.AddWithValue("@int_name", devintname)
        sadr = cmd.ExecuteReader()
        If sadr.HasRows Then
            sadr.Read()
            ' Index 11 counts across the whole joined row, int_device columns first, so a column
            ' added to int_device shifts it.
            encapval = sadr(11) 'for getting 11 th value from the table
        End If
        sadr.Close()
        Return encapval 'return into editinterfafaceconf property
    End Function

    Private Sub dginterfacecon_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dginterfacecon.CellClick

    End Sub

    Private Sub butsummary_Click(sender As Object, e As EventArgs) Handles butsummary.Click
        ' DISPLAY THE VALUES FROM DEVDB tbl index
        If dginterfacecon.Rows.Count = 0 Then
            MsgBox("Interface lis not found", vbOKOnly, "CYDEVEX")
            Exit Sub
        End If
        Dim selrowind As Integer = -1
        For i As Integer = 0 To dginterfacecon.Rows.Count - 1
            'find whether the row is selected
            If (dginterfacecon.Rows(i).Selected = True) Then
                selrowind = i
                Exit For
            End If
        Next
        If (selrowind = -1) Then
            MsgBox("Please select a row to view the summary", vbOKOnly, "CYDEVEX")
            Exit Sub
        End If
        Dim intname, intipadd, intstatus, maskaddstr As String
        '0 is interface 1 is ipaddress 4 is status of the interface
        intname = dginterfacecon.Rows(selrowind).Cells(0).Value
        intipadd = dginterfacecon.Rows(selrowind).Cells(1).Value
        intstatus = dginterfacecon.Rows(selrowind).Cells(4).Value
        ' A status other than Up or Down leaves lblintup as it was from the last summary.
        If UCase(intstatus) = "UP" Then
            lblintup.Visible = True
            lblintup.Text = "Up"
        ElseIf UCase(intstatus) = "DOWN" Then
            lblintup.Visible = True
            lblintup.Text = "Down"

        End If
        'pass the ipadd value and retrive the sub net mask for the corresponding ipaddval
        maskaddstr = fetchmaskaddfor_givenip(intipadd)
        ' When no mask is found this shows the IP followed by a bare "/".
        lblipaddsubnetmaskvalue.Text = intipadd & "/" & maskaddstr
        'get the encapvalue display in the lblencapvalue.text
        lblencapvalue.Text = fetchencapfor_interface(CStr(dginterfacecon.Rows(selrowind).Cells(0).Tag))
        lblinterfacename.Text = intname

    End Sub
End Class
