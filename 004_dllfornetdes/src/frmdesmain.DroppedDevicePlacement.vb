Imports System.Data.OleDb
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    'creates connector line ln on picnetwork, coloured by the selected connector
    '******************************************************************************
    Private Sub create_linecontrol()
        ' ShapeCon is created only once and reused, so each call adds one more line to the same
        ' container and earlier connectors stay on picnetwork.
        If ShapeCon Is Nothing Then
            ShapeCon = New ShapeContainer
        End If
        ShapeCon.Parent = picnetwork
        ' Preserve keeps every earlier LineShape and leaves one spare slot past ln. ln is not
        ' advanced here, so the caller must increment it; otherwise the next call replaces
        ' Line1(ln) in the array while the old shape stays in ShapeCon.
        ReDim Preserve Line1(ln + 1)
        Line1(ln) = New LineShape
        Line1(ln).Name = "Line1" & ln
        Line1(ln).BorderWidth = 2
        ' The colour comes from seldev. Any value other than these three, Ethernet included, gives
        ' a black line.
        If seldev = "Serial" Then
            Line1(ln).BorderColor = Color.Red
        ElseIf seldev = "Frame Relay" Then
            Line1(ln).BorderColor = Color.LightPink
        ElseIf seldev = "IsdnBri" Then
            Line1(ln).BorderColor = Color.LightGreen
        Else
            Line1(ln).BorderColor = Color.Black
        End If
        ShapeCon.Shapes.Add(Line1(ln))
    End Sub

    '******************************************************************************
    'places the router, switch or PC dropped on picnetwork: asks for its hostname,
    'stores it in devicenames and adds its interfaces to the ip table
    '******************************************************************************
    Private Sub condfor_selected_device_routerswitchpc()
        condfor_hostname()
        ' An empty devicenet ends the placement before any devicenames or ip row is written.
        If devicenet = "" Then
            Exit Sub
        End If
        If checkfor_hostnameexists() Then
            Exit Sub
        End If
        ' The row must exist before the UPDATE. The UPDATE matches on hostname, so it depends on
        ' the duplicate check above.
        insert_devicenamestable()
        Dim comdv As New OleDbCommand("UPDATE devicenames SET xpos = ?, ypos = ? WHERE hostname = ? ", con)
        comdv.Parameters.AddWithValue("@xpos", localmouseposition.X)
        comdv.Parameters.AddWithValue("@ypos", localmouseposition.Y)
        comdv.Parameters.AddWithValue("@hostname", devicenet)
        comdv.ExecuteNonQuery()

        ' These switch models get their ports through portsadd_ip. Every other model is built from
        ' the slot and interface tables.
        If ipassign_dev = "2950" Or ipassign_dev = "1912" Or ipassign_dev = "2960-24TT-L" Or ipassign_dev = "2960-8TC-L" Or ipassign_dev = "2970G-24T" Or ipassign_dev = "2960S-24PS-L" Or ipassign_dev = "3550" Then
            portsadd_ip(devicenet)
        Else
            'fixed interfaces come from the default slot; the other slots are filled in frmSlotSel
            Dim wanslot As Boolean = False
            ' The query returns one row per interface for each slot of the dragged model.
            ' default_slot rows are inserted at once, while any other slot only sets wanslot so
            ' the user can choose those cards.
            Dim cmdslot As New OleDbCommand("SELECT slot_info.slot_number, interface_info.interface_type, interface_info.interface_num FROM (device_models INNER JOIN slot_info ON device_models.device_index = slot_info.ref) INNER JOIN interface_info ON slot_info.slot_index = interface_info.ref WHERE device_models.device_model = ?", con)
            cmdslot.Parameters.AddWithValue("@device_model", dragdevice)
            Dim drslot As OleDbDataReader = cmdslot.ExecuteReader
            While drslot.Read
                If drslot(0) = "default_slot" Then
                    add_interfaceto_iptable(drslot(1), drslot(2))
                Else
                    wanslot = True
                End If
            End While
            drslot.Close()

            If wanslot Then
                drag_device_cat = dragdevice
                Dim frmslot As New frmSlotSel
                frmslot.ShowDialog()
                'an entry reads "<slot>/<unit> <type>", e.g. "Slot 0/1 Serial" gives Serial0/1;
                'a second unit of the same card has no type, e.g. "Slot 0/2"
                Dim strtype As String = ""
                ' For "Slot 0/1 Serial", the part before "/" gives strslot ending in "0", and "1
                ' Serial" gives the unit "1" and the type "Serial", so Serial0/1 is inserted. A
                ' following "Slot 0/2" has no type and reuses the Serial type, so untyped entries
                ' depend on a typed entry before them.
                For i = 0 To UBound(interfaces_selected)
                    If interfaces_selected(i) <> "" Then
                        Dim strslot() As String = Split(Split(interfaces_selected(i), "/")(0), " ")
                        Dim strunit() As String = Split(Trim(Split(interfaces_selected(i), "/")(1)), " ")
                        If UBound(strunit) > 0 Then
                            strtype = strunit(1)
                        End If
                        add_interfaceto_iptable(strtype, strslot(UBound(strslot)) & "/" & strunit(0))
                    End If
                Next
            End If
        End If

        fetch_picdet()
        ' dv counts placed devices, and the export code tests it to decide whether to repaint.
        dv = dv + 1
    End Sub

    'the connector category of Fast and Gigabit Ethernet is Ethernet
    Private Sub add_interfaceto_iptable(ByVal strtype As String, ByVal strnum As String)
        Dim strcat As String = strtype
        ' InStr matches any type containing "Ethernet". For example, "FastEthernet" with "0/1"
        ' stores interfacetype FastEthernet0/1 with category Ethernet.
        If InStr(strtype, "Ethernet") > 0 Then
            strcat = "Ethernet"
        End If
        ' The address and mask are stored empty, and 'UA' in todevice and tointerface marks the
        ' interface as not yet connected.
        Dim cmdins As New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,todevice,tointerface,int_category,ip_index) VALUES (?,'','',?,'UA','UA',?,?)", con)
        cmdins.Parameters.AddWithValue("@interfacetype", strtype & strnum)
        cmdins.Parameters.AddWithValue("@hostname", devicenet)
        cmdins.Parameters.AddWithValue("@int_category", strcat)
        ' The new index is the current maximum plus one, read just before the insert.
        cmdins.Parameters.AddWithValue("@ip_index", fetch_maxindex() + 1)
        cmdins.ExecuteNonQuery()
    End Sub

    'drops the device dragged within picnetwork at the given screen point
    Private Sub condfor_picdragtrue(ByVal x As Integer, ByVal y As Integer)
        ' x and y are screen coordinates, so they are converted to picnetwork client coordinates
        ' before being stored.
        Dim pt As Point = picnetwork.PointToClient(New Point(x, y))
        useddev(0, rec) = pt.X
        useddev(1, rec) = pt.Y
        Dim comdv As New OleDbCommand("UPDATE devicenames SET xpos = ?, ypos = ? WHERE hostname = ? ", con)
        comdv.Parameters.AddWithValue("@xpos", pt.X)
        comdv.Parameters.AddWithValue("@ypos", pt.Y)
        ' A Nothing hostname is passed as an empty string.
        comdv.Parameters.AddWithValue("@hostname", If(useddev(3, rec), ""))
        comdv.ExecuteNonQuery()
        picdrag = False
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub

    'adds an interface label at x,y to the labels painted on picnetwork
    Private Sub draw_interface_text(ByVal strtext As String, ByVal x As Integer, ByVal y As Integer)
        ' Each label is stored as "text#x#y", for example "Fa0/0#40#60". The last array element is
        ' always the empty next free slot, and the array grows by one per call.
        strint_text(UBound(strint_text)) = strtext & "#" & x & "#" & y
        ReDim Preserve strint_text(UBound(strint_text) + 1)
        booldoinvoke = False
        ' Invalidate followed by Refresh forces an immediate repaint, so the new label appears at
        ' once.
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub

End Class
