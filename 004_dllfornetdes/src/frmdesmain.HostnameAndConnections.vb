' Adds device placement, naming, hit-testing and connection bookkeeping to the network design
' canvas picnetwork, using OleDb commands on the shared connection con against the device_models,
' devicenames, ip, sub_int_det and linestart_endx tables. Devices on the canvas live in the shared
' array useddev, where row 0 is x, row 1 is y, row 2 the model, row 3 the hostname and row 4 the
' icon path for each column index. condfor_hostname builds a default name and prompts for it, and
' checkfor_hostnameexists and insert_devicenamestable check it against devicenames and store it.
' conmove_istrue hit-tests a target device, gathers its free interfaces through
' add_interfacesto_listbox, add_subinterfaceto_listbox and check_alreadyconnected, and shows
' frminterfaces. condfor_clkin_true places or copies the labels at both ends of a link through the
' shared fields fromdevice, frominterface, condev and selinterface.
Imports System.Data.OleDb

Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sub-interface list form built by add_subinterfaceto_listbox; conmove_istrue copies its items
    ''' into its own frminterfaces and disposes it, for Frame Relay only.
    ''' </summary>
    Private frmsubinter As frminterfaces

    ''' <summary>
    ''' Looks up the device_models row whose trimmed model equals seldev and records its
    ''' device_index against the current hostname in devicenames; it also sets ipassign_dev to that
    ''' model.
    ''' </summary>
    Private Sub insert_devicenamestable()
        Dim datareader As OleDbDataReader
        Dim strseldev_indx As Integer 'used for selecting device index
        Dim sel_modl As String = ""  ' varibale taken for selected device
        Dim cmdseldev As OleDbCommand  'command query taken for selecting device index depends upon the selected device
        'find out the selected device index from the device_models table based on the device selected
        cmdseldev = New OleDbCommand("select device_index,device_name,device_model from device_models", con)
        datareader = cmdseldev.ExecuteReader()
        ' The loop stops at the first model match, so strseldev_indx keeps that row's index. If
        ' nothing matches, it keeps the index of the last row read, or 0 on an empty table. For
        ' example, with rows (1,"2620") and (2,"2950") and seldev "2950", the index is 2.
        While datareader.Read()
            sel_modl = datareader(2) 'model of the device
            sel_modl = Trim(sel_modl)
            strseldev_indx = datareader(0) 'index of the device in the device list
            If sel_modl = seldev Then 'seldev : global variable contains the selected device like 2620,2950,2610 ..........
                ipassign_dev = sel_modl 'take the current editing device model
                Exit While
            End If
        End While
        datareader.Close()
        'after finding out the selected device index from the device_models table it is stored in the devicenames table along with the hostname
        'strseldev_indx : index of the selected device in the device_models table.
        Dim cmdinsert As New OleDbCommand("INSERT into devicenames (hostname,ref) values(?, " & strseldev_indx & ")", con)
        ' Only the hostname is passed as a parameter, and Nothing becomes an empty string. The
        ' integer index is already part of the SQL text.
        cmdinsert.Parameters.AddWithValue("?", If(devicenet, ""))
        cmdinsert.ExecuteNonQuery()
        cmdinsert.Dispose()
    End Sub

    'this function checks for device with the hostname exist in the devicenames table or not 
    Private Function checkfor_hostnameexists() As Boolean
        ' Scans every devicenames row and compares its second column with devicenet. No Exit While
        ' is used, so each duplicate row raises its own message box. Returns True if any row
        ' matched.
        Dim datareader As OleDbDataReader
        Dim cmdverify As OleDbCommand

        'the below command is to retrieve the data from the devicenames table
        cmdverify = New OleDbCommand("select * from devicenames", con)
        datareader = cmdverify.ExecuteReader()

        checkfor_hostnameexists = False
        'the below while loop is to find out any record with the similar hostname existing in the devicenames table.
        While datareader.Read()
            If datareader(1) = devicenet Then 'devicenet : device host name
                MsgBox("This hostname is already used,Please choose another name", MsgBoxStyle.Critical)
                checkfor_hostnameexists = True
            End If
        End While

        datareader.Close()
    End Function

    ''' <summary>
    ''' Form the device hostname and assign
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub condfor_hostname()
        ' Picks a name prefix and icon by model family and advances that family's counter before
        ' prefixing. For example, if r is 2 when a 2620 is chosen, r becomes 3 and the suggested
        ' name is "R3".
        Dim strico As String
        ' Link types such as "Serial" match none of the three branches. In that case devicenet
        ' keeps its earlier value as the default shown in the prompt.
        drag_device_cat = ""
        If seldev = "2501" Or seldev = "2503" Or seldev = "2610" Or seldev = "2620" Or seldev = "805" Or seldev = "806" Or seldev = "1710" Or seldev = "1720" Or seldev = "2621" Or seldev = "3620" Or seldev = "3640" Or seldev = "2610XM" Or seldev = "2620XM" Or seldev = "1905" Or seldev = "1921" Or seldev = "1941" Or seldev = "2611XM" Or seldev = "2621XM" Then
            r = r + 1
            devicenet = "R" & CStr(r)
            strico = gstrpath & "\router.ico"
        ElseIf seldev = "2950" Or seldev = "1912" Or seldev = "2960-24TT-L" Or seldev = "2960-8TC-L" Or seldev = "2970G-24T" Or seldev = "2960S-24PS-L" Or seldev = "3550" Then
            s = s + 1
            devicenet = "SW" & CStr(s)
            strico = gstrpath & "\switch.ico"
        ElseIf seldev = "PC" Then
            p = p + 1
            devicenet = "PC" & CStr(p)
            strico = gstrpath & "\Pc04.ico"
        End If
        dragdevice = seldev
        If dv > 0 Then
            'FO 28-May-2015 device end points are changing using the new device design
            'Err Desc:Device end point not changing when changing the device name and icon resize 
            'Solution:Calling the invalidate method for the form based on the ico control load.
            booldoinvoke = False
            ' Repaints the canvas once any device has been placed, so that link end points follow
            ' the new name and icon.
            picnetwork.Invalidate()
        End If
        ' InputBox returns an empty string when cancelled, so picedit is set only when a non-empty
        ' name comes back.
        devicenet = InputBox("Enter The Hostname:", "Host Name", devicenet)
        If devicenet <> "" Then
            picedit = True
        End If
        ' Spaces are removed by joining only the first two space-separated pieces. "Core SW"
        ' becomes "CoreSW", while "a b c" becomes "ab".
        If InStr(devicenet, " ") > 0 Then
            Dim devicename As String()
            devicename = Split(devicenet, " ")
            devicename(0) = Trim(devicename(0))
            devicename(1) = Trim(devicename(1))
            devicenet = devicename(0) & devicename(1)
        End If
    End Sub

    ''' <summary>
    ''' Returns True, and resets the cursor, when the drop point lies strictly inside the 40-pixel
    ''' square of any placed device while seldev is a device rather than a link type. Otherwise the
    ''' function keeps its default value of False.
    ''' </summary>
    Private Function condfor_picdragdrop(ByVal xcord As Integer, ByVal ycord As Integer) As Boolean
        For i = 0 To dv
            ' Skips columns whose coordinates are empty strings, so unused slots in useddev are
            ' ignored.
            If useddev(0, i) <> "" And useddev(1, i) <> "" Then
                If seldev <> "" Then
                    If xcord > useddev(0, i) And xcord < (useddev(0, i) + 40) And ycord > useddev(1, i) And ycord < (useddev(1, i) + 40) And (seldev <> "Serial" And seldev <> "Ethernet" And seldev <> "IsdnBri" And seldev <> "Frame Relay" And seldev <> "Fast Ethernet" And seldev <> "Gigabit Ethernet") Then
                        picnetwork.Cursor = Cursors.Default
                        condfor_picdragdrop = True
                        Exit For
                    End If
                End If
            End If
        Next

    End Function

    Private Sub picnetwork_givefeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)

    End Sub

    ''' <summary>
    ''' Handles both ends of a link. It first works on the connected device (condev and
    ''' selinterface), then on the from-device (fromdevice and frominterface), using the opposite
    ''' pair as the far end each time.
    ''' </summary>
    Private Sub condfor_clkin_true(ByVal xcord As Integer, ByVal ycord As Integer, ByVal lbl_dev As Integer)
        Dim tmpcondev As String = condev
        Dim tmpselinterface As String = selinterface
        Dim tmpfromdevice As String = fromdevice
        Dim i As Integer
        'para declared for label x and y cordinates of the destination block.
        'condev: Connected device, fromdevice: From device
        Dim datareader As OleDbDataReader
        Dim para_con_x As Integer 'connected device x cordinate of label
        Dim para_con_y As Integer 'connected device y cordinate of label
        Dim con_dev_indx As Integer 'connected device index

        ' Finds the column whose hostname equals fromdevice. The loop variable i is then used
        ' after the loop to read that device's canvas coordinates.
        For i = 0 To dv
            If useddev(3, i) <> "" Then
                If useddev(3, i) = tmpfromdevice Then
                    Exit For
                End If
            End If
        Next
        'connected cordinates
        If new_connection = True Then
            'drawconnectionfor label
            drawlbl_move(ln, lbl_dev, i, tmpselinterface, xcord, ycord, fromdevice, frominterface)
            ' For a new link, a linestart_endx row is recorded for each end. The connected end is
            ' stored with stx False and endx True; the from end below gets the reverse.
            update_linestart_endx(ln, tmpcondev, False, True, selinterface)
        Else
            'in ip and sub_int_det table retrieve the data based on the selected from device
            Dim cmdselectparas As New OleDbCommand("SELECT [sub_int_det].[label_x],[sub_int_det].[label_y] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? and [sub_int_det].todevice  = ? and [sub_int_det].tointerface  = ? ", con)
            ' Parameters are bound in order to the positional ? markers, so the four AddWithValue
            ' calls must keep the hostname, interfacetype, todevice, tointerface order.
            cmdselectparas.Parameters.AddWithValue("?", If(condev, ""))
            cmdselectparas.Parameters.AddWithValue("?", If(selinterface, ""))
            cmdselectparas.Parameters.AddWithValue("?", If(fromdevice, ""))
            cmdselectparas.Parameters.AddWithValue("?", If(frominterface, ""))
            datareader = cmdselectparas.ExecuteReader()
            If datareader.HasRows Then
                datareader.Read()
                para_con_x = datareader(0) 'label x of the destination
                para_con_y = datareader(1) ' label y of the destination
            End If
            datareader.Close()
            'retrieves the connected device index based on the hostname and connected device
            Dim cmddevindex As New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
            ' Gets the ip_index of the connected device's interface, which is the ref key used by
            ' sub_int_det rows under that interface.
            cmddevindex.Parameters.AddWithValue("?", If(condev, ""))
            cmddevindex.Parameters.AddWithValue("?", If(selinterface, ""))
            datareader = cmddevindex.ExecuteReader()
            If datareader.HasRows Then
                datareader.Read()
                con_dev_indx = datareader(0) 'device index of the connected device
            End If
            datareader.Close()
            'sub_int_det taable is updated with the cconnected decide x,y cordinates
            Dim cmdupdateparas As New OleDbCommand("UPDATE sub_int_det SET label_x = " & para_con_x & " ,label_y = " & para_con_y & " where ref = " & con_dev_indx & " and todevice = ? and tointerface  = ? ", con)
            ' Writes the label coordinates read above onto every sub_int_det row under that
            ' interface that points at fromdevice and frominterface. When the select found no row,
            ' both coordinates are 0.
            cmdupdateparas.Parameters.AddWithValue("?", If(fromdevice, ""))
            cmdupdateparas.Parameters.AddWithValue("?", If(frominterface, ""))
            cmdupdateparas.ExecuteNonQuery()
        End If
        ' The roles are swapped for the second half. xcord and ycord are replaced by the
        ' from-device's stored position, and drawlbl_move receives lbl_dev and i in the reverse
        ' order.
        tmpcondev = fromdevice
        tmpselinterface = frominterface
        xcord = useddev(0, i)
        ycord = useddev(1, i)
        If new_connection = True Then
            drawlbl_move(ln, i, lbl_dev, tmpselinterface, xcord, ycord, condev, selinterface)
            update_linestart_endx(ln, tmpcondev, True, False, frominterface)
        Else
            Dim cmdselectparas As New OleDbCommand("SELECT [sub_int_det].[label_x],[sub_int_det].[label_y] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? and [sub_int_det].todevice  = ? and [sub_int_det].tointerface  = ? ", con)
            cmdselectparas.Parameters.AddWithValue("?", If(fromdevice, ""))
            cmdselectparas.Parameters.AddWithValue("?", If(frominterface, ""))
            cmdselectparas.Parameters.AddWithValue("?", If(condev, ""))
            cmdselectparas.Parameters.AddWithValue("?", If(selinterface, ""))
            datareader = cmdselectparas.ExecuteReader()
            If datareader.HasRows Then
                datareader.Read()
                para_con_x = datareader(0)
                para_con_y = datareader(1)
            End If
            datareader.Close()
            Dim cmddevindex As New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
            cmddevindex.Parameters.AddWithValue("?", If(fromdevice, ""))
            cmddevindex.Parameters.AddWithValue("?", If(frominterface, ""))
            datareader = cmddevindex.ExecuteReader()
            If datareader.HasRows Then
                datareader.Read()
                con_dev_indx = datareader(0)
            End If
            datareader.Close()
            ' Mirrors the earlier update, but keyed by the from-device's ip_index, with condev and
            ' selinterface as the far end.
            Dim cmdupdateparas As New OleDbCommand("UPDATE sub_int_det SET label_x = " & para_con_x & " ,label_y = " & para_con_y & " where ref = " & con_dev_indx & " and todevice = ? and tointerface  = ? ", con)
            cmdupdateparas.Parameters.AddWithValue("?", If(condev, ""))
            cmdupdateparas.Parameters.AddWithValue("?", If(selinterface, ""))
            cmdupdateparas.ExecuteNonQuery()
        End If
    End Sub

    'fo-13-apr-2016
    'Update the line start and end cordinate 
    Private Sub update_linestart_endx(ByVal line_no As Integer, ByVal strhost_name As String, ByVal blnstx As Boolean, ByVal blnendx As Boolean, ByVal strintname As String)
        ' Inserts a row without checking for existing ones. The Boolean flags and the line number
        ' are joined into the SQL as text ("True"/"False" and digits); only the hostname and
        ' interface name are parameters.
        Dim cmd_linestart_endx As OleDbCommand
        cmd_linestart_endx = New OleDbCommand("insert into linestart_endx (hostname,stx,endx,lineno,interface_name) values(?," & blnstx & "," & blnendx & "," & line_no & ",?)", con)
        cmd_linestart_endx.Parameters.AddWithValue("?", If(strhost_name, ""))
        cmd_linestart_endx.Parameters.AddWithValue("?", If(strintname, ""))
        cmd_linestart_endx.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Uses the stored click point dbclickx and dbclicky against a 30-pixel square, with both edges
    ''' inclusive. There is no Exit For, so each overlapping device opens the popup, and the last
    ''' match is left in rec, seldev, ipassign_dev and devicenet.
    ''' </summary>
    Private Sub conmove_isfalse_forrightbutton()
        Dim i As Integer
        For i = 0 To dv
            If useddev(0, i) <> "" And useddev(1, i) <> "" Then
                If dbclickx >= useddev(0, i) And dbclickx <= (useddev(0, i) + 30) And dbclicky >= useddev(1, i) And dbclicky <= (useddev(1, i) + 30) Then
                    rec = i
                    seldev = useddev(2, i)
                    ipassign_dev = useddev(2, i)
                    devicenet = useddev(3, i)
                    Dim point As System.Drawing.Point
                    point = New System.Drawing.Point(dbclickx, dbclicky)
                    popupmenu.Show(picnetwork, point)

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the device under the point for moving, using a 50-pixel inclusive square. The loop
    ''' runs only to dv - 1, unlike the hit tests that run to dv.
    ''' </summary>
    Private Sub conmove_isfalse(ByVal xcord As Integer, ByVal ycord As Integer)
        Dim i As Integer
        For i = 0 To dv - 1
            If xcord >= useddev(0, i) And xcord <= (useddev(0, i) + 50) And ycord >= useddev(1, i) And ycord <= (useddev(1, i) + 50) Then
                seldev = useddev(2, i)
                devicenet = useddev(3, i)
                ' Re-derives the icon path from the model family. A model outside these lists
                ' leaves strico at whatever value it already held.
                If seldev = "2501" Or seldev = "2503" Or seldev = "2610" Or seldev = "2620" Or seldev = "805" Or seldev = "806" Or seldev = "1710" Or seldev = "1720" Or seldev = "2621" Or seldev = "3620" Or seldev = "3640" Or seldev = "2610XM" Or seldev = "2620XM" Or seldev = "1905" Or seldev = "1921" Or seldev = "1941" Or seldev = "2611XM" Or seldev = "2621XM" Then
                    strico = gstrpath & "\router.ico"
                ElseIf seldev = "2950" Or seldev = "1912" Or seldev = "2960-24TT-L" Or seldev = "2960-8TC-L" Or seldev = "2970G-24T" Or seldev = "2960S-24PS-L" Or seldev = "3550" Then
                    strico = gstrpath & "\switch.ico"
                ElseIf seldev = "PC" Then
                    strico = gstrpath & "\Pc04.ico"
                End If
                ' Writes the model, hostname and icon back into the same column, so the repaint
                ' below draws the device with current data.
                useddev(2, i) = seldev
                useddev(3, i) = devicenet
                useddev(4, i) = strico
                'FO-12-apr-2016
                'Error Desc:Device name issue after device move
                'Solution:Renew the device
                booldoinvoke = False
                ' Invalidate marks the canvas dirty and Refresh repaints it at once, before rec
                ' and picmove are set for the move.
                picnetwork.Invalidate()
                picnetwork.Refresh()
                rec = i
                picmove = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hit-tests the target end of a connection and returns text of the form
    ''' "&lt;clicked&gt;#&lt;index&gt;". For example, a successful click on column 3 returns
    ''' "True#3". A miss returns "False#0", because current_index starts at 0.
    ''' </summary>
    Private Function conmove_istrue(ByVal xcord As Integer, ByVal ycord As Integer) As String
        Dim checkbox As Boolean = False
        Dim dbclick_ret_val As String
        Dim labelx As Integer
        Dim labely As Integer
        Dim i As Integer, dblick As Boolean
        Dim freeif As String = ""
        Dim reader As OleDbDataReader
        Dim flag_free_interface As Integer
        Dim current_index As Integer
        Dim frm_ret_val As Boolean

        dblick = False
        ' conmove is set to True for every empty or missed column checked before a hit. A hit
        ' always ends the loop, and conmove is cleared only on the success path.
        For i = 0 To dv
            If useddev(0, i) <> "" And useddev(1, i) <> "" Then
                If xcord >= useddev(0, i) And xcord <= (useddev(0, i) + 30) And ycord >= useddev(1, i) And ycord <= (useddev(1, i) + 30) Then

                    labelx = useddev(0, i) + 30
                    labely = useddev(1, i) + 15
                    current_index = i
                    ' Also sets condev to the clicked device's hostname as a side effect.
                    flag_free_interface = add_interfacesto_listbox(i)
                    ' Sub-interfaces are gathered only for Frame Relay. For any other link type
                    ' checkbox stays False, so the free-interface count alone decides whether the
                    ' device can be offered.
                    If seldev = "Frame Relay" Then
                        checkbox = add_subinterfaceto_listbox(i)
                    End If
                    ' Checked after the free-interface count, so a device with no free interfaces
                    ' reports that message even if it is already connected.
                    frm_ret_val = check_alreadyconnected(useddev(3, i)) 'i : device index

                    ' Each refusal still forces a repaint and stops the search at this device.
                    If flag_free_interface = 0 And checkbox = False Then
                        MsgBox("There are no free interfaces for this device", MsgBoxStyle.Critical)
                        booldoinvoke = False
                        picnetwork.Invalidate()
                        picnetwork.Refresh()
                        Exit For
                    ElseIf frm_ret_val = True Then
                        MsgBox("Already connected with the device", MsgBoxStyle.Critical)
                        booldoinvoke = False
                        picnetwork.Invalidate()
                        picnetwork.Refresh()
                        Exit For
                    Else
                        endcon = True
                        conmove = False
                        dblick = True
                        ' A new list form is filled with the first column of each unconnected ip
                        ' row of matching int_category. This is the same query
                        ' add_interfacesto_listbox counted.
                        Dim frminter As New frminterfaces
                        Dim cmdselfreeif As OleDbCommand
                        cmdselfreeif = New OleDbCommand("select * from ip where hostname = ? and connected = false and int_category = ? and todevice <> 'NA' ", con)
                        cmdselfreeif.Parameters.AddWithValue("?", If(useddev(3, i), ""))
                        cmdselfreeif.Parameters.AddWithValue("?", If(int_cat, ""))
                        reader = cmdselfreeif.ExecuteReader()
                        condev = useddev(3, i)
                        While reader.Read()
                            freeif = reader(0)
                            frminter.lstFreeInterfaces.Items.Add(freeif)
                        End While
                        reader.Close()
                        booldoinvoke = False
                        picnetwork.Invalidate()
                        picnetwork.Refresh()
                        ' For Frame Relay, the sub-interface entries gathered into frmsubinter are
                        ' appended before the modal dialog opens, and frmsubinter is then
                        ' disposed.
                        If seldev = "Frame Relay" Then
                            frminter.lstFreeInterfaces.Items.AddRange(frmsubinter.lstFreeInterfaces.Items)
                            frmsubinter.Dispose()
                        End If
                        frminter.ShowDialog()
                        frminter.Dispose()

                    End If
                    Exit For
                Else
                    conmove = True
                End If
            Else
                conmove = True
            End If
        Next
        ' String concatenation turns the Boolean into "True" or "False" before the # separator.
        dbclick_ret_val = dblick & "#" & current_index
        Return dbclick_ret_val
    End Function

    'check whether the connected device already connected with the global variable hostname
    Private Function check_alreadyconnected(ByVal strtodevice As String) As Boolean
        ' Reports whether fromdevice already has a link to strtodevice. It first reads the fifth
        ' column of direct ip rows, stopping at the first True.
        Dim reader As OleDbDataReader
        Dim cmdcheckalreadycon As OleDbCommand
        Dim fstdevconag As OleDbCommand
        Dim connected As Boolean
        Dim boolresult As Boolean

        cmdcheckalreadycon = New OleDbCommand("select * from ip where hostname=? and todevice=?", con)
        cmdcheckalreadycon.Parameters.AddWithValue("?", If(fromdevice, ""))
        cmdcheckalreadycon.Parameters.AddWithValue("?", If(strtodevice, ""))
        reader = cmdcheckalreadycon.ExecuteReader()
        While reader.Read()
            connected = reader(4) 'whether connected or not (true or false)
            If connected = True Then
                Exit While
            End If
        End While
        reader.Close()
        boolresult = connected
        'if the devices not connected, then increase the function scope to searc for the connected devices in sub interfaces.
        'fo-31-mar-2016
        If connected = False Then
            ' Runs only when no direct link was found. It then searches sub-interface rows under
            ' fromdevice's interfaces that point at strtodevice, reading the same column position.
            ' With no rows in either query, the result stays False.
            fstdevconag = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [sub_int_det].todevice  = ? ", con)
            fstdevconag.Parameters.AddWithValue("?", If(fromdevice, ""))
            fstdevconag.Parameters.AddWithValue("?", If(strtodevice, ""))
            reader = fstdevconag.ExecuteReader()
            While reader.Read()
                connected = reader(4)
                If connected = True Then
                    Exit While
                End If
            End While
            reader.Close()
        End If
        boolresult = connected
        Return boolresult
    End Function


    ''' <summary>
    ''' Builds a fresh interface list in frmsubinter that holds each parent interface of the
    ''' device's sub-interfaces once. Returns True if at least one sub-interface row exists.
    ''' </summary>
    Private Function add_subinterfaceto_listbox(ByVal tmpi As Integer) As Boolean
        Dim cmdfindsub As OleDbCommand
        Dim cmdfindsubint As OleDbCommand
        Dim reader As OleDbDataReader
        Dim reader2 As OleDbDataReader
        Dim sub_int_ref As Integer
        Dim int_ref As Integer
        Dim boolresult As Boolean
        Dim subbool As Boolean

        Dim frminter As New frminterfaces
        frmsubinter = frminter
        sub_int_ref = 0
        cmdfindsub = New OleDbCommand("SELECT [sub_int_det].ref FROM  ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].[hostname] = ?  order by ref ", con)
        cmdfindsub.Parameters.AddWithValue("?", If(useddev(3, tmpi), ""))
        reader = cmdfindsub.ExecuteReader()
        While reader.Read()
            subbool = True
            ' Rows are ordered by ref, so equal refs arrive together, and comparing with the
            ' previous ref skips repeats. For refs 5, 5, 8, the interfacetype of ip rows 5 and 8
            ' is added once each. Because sub_int_ref starts at 0, a ref of 0 would also be
            ' skipped.
            If sub_int_ref <> reader(0) Then
                int_ref = reader(0)
                cmdfindsubint = New OleDbCommand("SELECT interfacetype FROM ip where ip_index = " & int_ref, con)
                reader2 = cmdfindsubint.ExecuteReader()
                reader2.Read()
                frminter.lstFreeInterfaces.Items.Add(reader2(0))
                reader2.Close()
                sub_int_ref = int_ref
            End If
        End While
        reader.Close()
        boolresult = subbool
        Return boolresult
    End Function

    ''' <summary>
    ''' Only counts the device's ip rows that are unconnected, match int_category and have a
    ''' todevice other than 'NA'; no list box is filled here. A count of 0 makes conmove_istrue
    ''' reject the device. Also sets condev to the device's hostname.
    ''' </summary>
    Private Function add_interfacesto_listbox(ByVal tmpi As Integer) As Integer
        Dim cmdselfreeif As OleDbCommand
        Dim reader As OleDbDataReader
        Dim flag_free_interface As Integer
        cmdselfreeif = New OleDbCommand("select * from ip where hostname = ? and connected = false and int_category = ? and todevice <> 'NA' ", con)
        cmdselfreeif.Parameters.AddWithValue("?", If(useddev(3, tmpi), ""))
        cmdselfreeif.Parameters.AddWithValue("?", If(int_cat, ""))
        reader = cmdselfreeif.ExecuteReader()
        condev = useddev(3, tmpi)
        flag_free_interface = 0
        While reader.Read()
            flag_free_interface = flag_free_interface + 1
        End While
        reader.Close()
        Return flag_free_interface
    End Function

    ''' <summary>
    ''' Opens the IP assignment dialog modally.
    ''' </summary>
    Private Sub mnuconfdev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuconfdev.Click
        Dim frm_ip As New frmIPassign
        frm_ip.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows properties for every device whose 30-pixel square contains the stored click point.
    ''' With overlapping devices, showdevprop runs once per match, each time with that device's
    ''' model in ipassign_dev.
    ''' </summary>
    Private Sub mnudevprop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnudevprop.Click
        Dim i As Integer
        'FO 19-May-2015
        'Conditon Edit(In the 3rd condition of the if:Y cordinate condition its change to ymax and ymin condition)
        For i = 0 To dv - 1
            If dbclickx >= useddev(0, i) And dbclickx <= (useddev(0, i) + 30) And dbclicky >= useddev(1, i) And dbclicky <= (useddev(1, i) + 30) Then
                ipassign_dev = useddev(2, i)
                showdevprop()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The canvas is repainted as soon as the removal dialog closes. A non-empty selinterface at
    ''' that point is the condition for removing the connection and redrawing through paintpic with
    ''' pic_refresh set.
    ''' </summary>
    Private Sub mnuremcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuremcon.Click
        Dim frm As New frmremcon
        frm.ShowDialog()
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
        If selinterface <> "" Then
            remove_interfaceconnection()
            pic_refresh = True
            paintpic("")
        End If
    End Sub

End Class
