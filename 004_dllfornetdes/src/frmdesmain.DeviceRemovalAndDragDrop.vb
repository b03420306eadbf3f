' Removes devices and their connections from the network drawing and from the ip, sub_int_det,
' linestart_endx and devicenames tables, and handles the picture box's click, drag-drop and
' mouse-down events. Each connection is a line shape in Line1, where stored line number n maps to
' Line1(n-1) and ln counts lines in use. Every removal shifts later lines' geometry down one slot,
' drops the last shape and lowers stored line numbers above the removed one, so the tables and the
' array stay aligned. Device removal runs procto_remcon, procto_remsubinterface and then
' procto_remove_allinterfaces. MouseDown records the press point that Click and DoubleClick then
' hit-test against useddev.
Imports System.Data.OleDb
Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Removes the one link on interface selinterface of host devicenet. Both ends' ip rows are
    ''' reset and their linestart_endx rows deleted, the line shape is taken out of Line1, and later
    ''' line numbers drop by one. It does nothing when selinterface is empty.
    ''' </summary>
    Private Sub remove_interfaceconnection()
        Dim cmd, cmd2 As OleDbCommand
        Dim dr As OleDbDataReader

        Dim tohdname, tointname As String
        Dim i, j, lineno As Integer
        Dim lbl_xcount, lbl_ycount As Integer

        If selinterface <> "" Then
            'Fetching the connection info from the ip table for given hostname
            cmd = New OleDbCommand("select * from ip where hostname = ? and interfacetype = ?", con)
            ' A null devicenet is bound as an empty string. OleDb binds ? parameters by position,
            ' so the order of the AddWithValue calls must match the order of the markers in the
            ' query.
            cmd.Parameters.AddWithValue("?", If(devicenet, ""))
            cmd.Parameters.AddWithValue("?", selinterface)
            ' A matching row is expected; reading columns after a Read that found no row raises an
            ' error. The reader stays open past the first UPDATE and is closed afterwards.
            dr = cmd.ExecuteReader
            dr.Read()
            tohdname = dr("todevice")
            tointname = dr("tointerface")
            lineno = dr("lineno")

            'For the hostname for which the device is being removed
            move_drawint(lineno, devicenet)

            ' The local end becomes unconnected, with 'UA' as the peer placeholder and the line
            ' number and label position set to zero.
            cmd2 = New OleDbCommand("UPDATE ip SET  connected  = False, todevice = 'UA',tointerface = 'UA',lineno = 0, label_x= 0,label_y = 0 where hostname = ? and interfacetype = ?", con)
            cmd2.Parameters.AddWithValue("?", If(devicenet, ""))
            cmd2.Parameters.AddWithValue("?", selinterface)
            cmd2.ExecuteNonQuery()

            dr.Close()

            ' The line number is concatenated into the text as a number, while host and interface
            ' go through parameters.
            cmd2 = New OleDbCommand("delete * from linestart_endx where lineno=" & lineno & " and hostname=? and interface_name=?", con)
            cmd2.Parameters.AddWithValue("?", If(devicenet, ""))
            cmd2.Parameters.AddWithValue("?", selinterface)
            cmd2.ExecuteNonQuery()


            'For the hostname which is being connected to
            cmd2 = New OleDbCommand("UPDATE ip SET  connected  = False, todevice = 'UA',tointerface = 'UA',lineno = 0, label_x= 0,label_y = 0 where hostname = ? and interfacetype = ? ", con)
            cmd2.Parameters.AddWithValue("?", tohdname)
            cmd2.Parameters.AddWithValue("?", tointname)
            cmd2.ExecuteNonQuery()

            cmd2 = New OleDbCommand("delete * from linestart_endx where lineno=" & lineno & " and hostname=? and interface_name=?", con)
            cmd2.Parameters.AddWithValue("?", tohdname)
            cmd2.Parameters.AddWithValue("?", tointname)
            cmd2.ExecuteNonQuery()

            'changing the lineno value of the line and shapelabel 
            For j = lineno To ln - 1
                ' Line j lives at slot j-1. Example: with ln = 5 and lineno = 3, j runs 3 and 4,
                ' copying Line1(3) into Line1(2) and Line1(4) into Line1(3). That leaves Line1(4)
                ' as a duplicate, which is removed below.
                i = j - 1
                lbl_xcount = lineno + 1
                lbl_ycount = lineno
                cmd2 = New OleDbCommand("UPDATE ip SET lineno = " & lbl_ycount & " where lineno = " & lbl_xcount, con)
                cmd2.ExecuteNonQuery()

                ' Only a named, visible successor is copied; an empty or hidden slot leaves the
                ' current slot unchanged.
                If Line1(i + 1) IsNot Nothing Then
                    If CType(Line1(i + 1), PowerPacks.Shape).Name <> "" And CType(Line1(i + 1), PowerPacks.Shape).Visible = True Then
                        Line1(i).X1 = Line1(i + 1).X1
                        Line1(i).X2 = Line1(i + 1).X2
                        Line1(i).Y1 = Line1(i + 1).Y1
                        Line1(i).Y2 = Line1(i + 1).Y2
                        CType(Line1(i), PowerPacks.Shape).BorderColor = CType(Line1(i + 1), PowerPacks.Shape).BorderColor
                    End If
                End If

            Next

            'Remove the line from the picnetwork
            booldoinvoke = False
            ' booldoinvoke is cleared before each repaint of picnetwork in this file.
            picnetwork.Invalidate()
            picnetwork.Refresh()
            ' After the shift the last used slot is a duplicate, so it is detached from the shape
            ' container, hidden and unnamed before ln and the array both shrink by one.
            ShapeCon.Shapes.Remove(Line1(ln - 1))
            CType(Line1(ln - 1), PowerPacks.Shape).Visible = False
            CType(Line1(ln - 1), PowerPacks.Shape).Name = ""
            ln = ln - 1
            ReDim Preserve Line1(UBound(Line1) - 1)
            cmd2 = New OleDbCommand("UPDATE ip SET lineno = lineno - 1 where lineno > 0 and lineno > " & lineno, con)
            cmd2.ExecuteNonQuery()

            cmd2 = New OleDbCommand("UPDATE linestart_endx SET lineno = lineno - 1 where lineno > 0 and lineno > " & lineno, con)
            cmd2.ExecuteNonQuery()

            MsgBox("The Connection has been removed successfully", MsgBoxStyle.OkOnly, "Connection Removal Success")

        End If
    End Sub

    ''' <summary>
    ''' dv counts placed devices; with none, the menu does nothing. The removal steps run only on
    ''' Yes, but the canvas is cleared and repainted either way. The first two steps read the
    ''' device's ip rows, which the third step deletes.
    ''' </summary>
    Private Sub mnuremdev_Click(sender As Object, e As EventArgs) Handles mnuremdev.Click
        If dv > 0 Then
            If MsgBox("Are you sure you want to remove the Device", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm Remove Device") = MsgBoxResult.Yes Then
                '' Device Connections
                procto_remcon()
                procto_remsubinterface()
                procto_remove_allinterfaces()
            End If
            picnetwork.Image = Nothing
            pic_refresh = True
            paintpic("")
            pic_refresh = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the device's remaining ip and devicenames rows and closes the gap that its column
    ''' leaves in useddev.
    ''' </summary>
    Private Sub procto_remove_allinterfaces()
        Dim cmd As OleDbCommand
        'Delete from ip table
        cmd = New OleDbCommand("delete * from ip where hostname = ?", con)
        cmd.Parameters.AddWithValue("?", If(devicenet, ""))
        cmd.ExecuteNonQuery()

        'Delete from interface table
        cmd = New OleDbCommand("delete * from devicenames where hostname = ?", con)
        cmd.Parameters.AddWithValue("?", If(devicenet, ""))
        cmd.ExecuteNonQuery()
        Dim x1, y1, x2, y2 As Integer
        Dim i As Integer

        x1 = useddev(0, rec)
        y1 = useddev(1, rec)
        x2 = CInt(useddev(0, rec) + 140)
        y2 = CInt(useddev(1, rec) + 140)

        ' useddev keeps one column per device in its first dv columns: rows 0 and 1 hold the drawn
        ' position, and row 2 the name that the click handlers use. Example: dv = 4 and rec = 1
        ' copies columns 2 and 3 into 1 and 2, blanks column 3 and leaves dv = 3.
        For i = rec To dv - 2
            useddev(0, i) = useddev(0, i + 1)
            useddev(1, i) = useddev(1, i + 1)
            useddev(2, i) = useddev(2, i + 1)
            useddev(3, i) = useddev(3, i + 1)
        Next i
        useddev(0, dv - 1) = ""
        useddev(1, dv - 1) = ""
        useddev(2, dv - 1) = ""
        useddev(3, dv - 1) = ""
        dv = dv - 1


        MsgBox("The device and all its connections have been removed successfully", MsgBoxStyle.OkOnly, "Device Removal Success")

        Dim drdev As OleDbDataReader
        Dim cmddev As OleDbCommand

        ' Only whether any device row remains matters, so the loop stops at the first row. When
        ' the table is empty, r, s and p go back to 0 and picedit is cleared.
        cmddev = New OleDbCommand("select hostname from devicenames", con)
        drdev = cmddev.ExecuteReader
        i = 0
        Do While drdev.Read
            i = i + 1
            Exit Do
        Loop
        drdev.Close()
        If i = 0 Then
            r = 0
            s = 0
            p = 0
            picedit = False
        End If

    End Sub

    ''' <summary>
    ''' Removes every sub-interface link of host devicenet. For each one it deletes the peer's and
    ''' the local sub_int_det rows and unflags a peer left with no sub-interfaces. When the line is
    ''' not shared, it also removes the shape and renumbers later lines.
    ''' </summary>
    Private Sub procto_remsubinterface()
        Dim cmdremsubint, cmd As OleDbCommand
        Dim drremsubint, dr As OleDbDataReader
        Dim cmdremsubint1 As OleDbCommand
        Dim drremsubint1 As OleDbDataReader

        Dim todevice, tointerface As String
        Dim lineno, subintno, linecount, cunt As Integer
        Dim intref As Integer

        cmdremsubint = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].[connected] = true and [sub_int_det].[lineno] <> 0 order by [sub_int_det].[lineno] ", con)
        cmdremsubint.Parameters.AddWithValue("?", If(devicenet, ""))
        ' dr only counts passes: it yields one Read for each row found at the start.
        dr = cmdremsubint.ExecuteReader

        Do While dr.Read
            ' Each pass re-runs the query and handles only its first row, so work done in one pass
            ' decides which row the next pass sees. Rows of line number 0 are left out of both
            ' queries, as no pass would remove them.
            cmdremsubint = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].[connected] = true and [sub_int_det].[lineno] <> 0 order by [sub_int_det].[lineno] ", con)
            cmdremsubint.Parameters.AddWithValue("?", If(devicenet, ""))
            drremsubint = cmdremsubint.ExecuteReader
            drremsubint.Read()
            ' Ordinal columns span the joined ip and sub_int_det columns. Column 16 is the line
            ' number and 13 the local sub-interface number; 14, 15 and 21 are read below as peer
            ' device, peer interface and the sub-interface number removed on the peer.
            lineno = drremsubint(16)
            subintno = drremsubint(13)
            If lineno <> 0 Then
                ' Counts joined rows across all hosts that carry this line number. Two or fewer
                ' means the shape is removed and later lines are renumbered; with more, the drawn
                ' line and numbering are kept and only this link's rows go.
                cmdremsubint1 = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [sub_int_det].lineno = " & lineno & " ", con)
                drremsubint1 = cmdremsubint1.ExecuteReader
                linecount = 0
                Do While drremsubint1.Read
                    linecount = linecount + 1
                Loop

                drremsubint1.Close()
                If linecount <= 2 Then
                    move_drawint(lineno, devicenet)

                    'Align the lines with the dashed line remove
                    For i As Integer = lineno - 1 To UBound(Line1) - 1
                        If Line1(i + 1) IsNot Nothing Then
                            Line1(i).X1 = Line1(i + 1).X1
                            Line1(i).X2 = Line1(i + 1).X2
                            Line1(i).Y1 = Line1(i + 1).Y1
                            Line1(i).Y2 = Line1(i + 1).Y2
                            CType(Line1(i), PowerPacks.Shape).BorderColor = CType(Line1(i + 1), PowerPacks.Shape).BorderColor
                        End If
                    Next

                    If ln <> 0 Then
                        ShapeCon.Shapes.Remove(Line1(ln - 1))
                        CType(Line1(ln - 1), PowerPacks.Shape).Visible = False
                        ln = ln - 1
                    End If
                End If

                ' The peer columns are read before drremsubint is closed and reused for the peer
                ' lookup.
                todevice = drremsubint(14)
                tointerface = drremsubint(15)
                cunt = drremsubint(21)
                drremsubint.Close()
                cmdremsubint = New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
                cmdremsubint.Parameters.AddWithValue("?", todevice)
                cmdremsubint.Parameters.AddWithValue("?", tointerface)
                drremsubint = cmdremsubint.ExecuteReader
                ' intref is set only when the peer interface row exists; otherwise it keeps its
                ' earlier value.
                If drremsubint.HasRows Then
                    drremsubint.Read()
                    intref = drremsubint(0)
                End If
                drremsubint.Close()

                cmd = New OleDbCommand("delete * from sub_int_det where ref = " & intref & " and sun_int_num = " & cunt, con)
                cmd.ExecuteNonQuery()

                cmdremsubint = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].[interfacetype] = ? ", con)
                cmdremsubint.Parameters.AddWithValue("?", todevice)
                cmdremsubint.Parameters.AddWithValue("?", tointerface)
                drremsubint = cmdremsubint.ExecuteReader
                ' Once the peer interface has no sub-interface rows left, it is marked as not
                ' connected.
                If drremsubint.HasRows = False Then
                    cmd = New OleDbCommand("UPDATE ip SET connected = False where hostname = ? and interfacetype = ? ", con)
                    cmd.Parameters.AddWithValue("?", todevice)
                    cmd.Parameters.AddWithValue("?", tointerface)
                    cmd.ExecuteNonQuery()
                End If
                drremsubint.Close()

                ' Deleting the local row drops it from the next pass's query, which moves the loop
                ' on to the next link.
                cmd = New OleDbCommand("delete * from sub_int_det where lineno = " & lineno & " and sun_int_num =  " & subintno, con)
                cmd.ExecuteNonQuery()
                ' Later numbers are lowered only when the shape was removed, matching the Line1
                ' shift.
                If linecount <= 2 Then
                    cmd = New OleDbCommand("UPDATE ip SET lineno = lineno - 1 where lineno > 0 and lineno > " & lineno, con)
                    cmd.ExecuteNonQuery()

                    cmd = New OleDbCommand("UPDATE sub_int_det SET lineno = lineno - 1 where lineno > 0 and lineno > " & lineno, con)
                    cmd.ExecuteNonQuery()


                End If
            End If

        Loop
        dr.Close()
    End Sub

    ''' <summary>
    ''' Removes every direct link of host devicenet with a non-zero line number. For each, it
    ''' removes the line shape, resets the peer's ip row, deletes the local ip row and lowers later
    ''' line numbers in ip and sub_int_det.
    ''' </summary>
    Private Sub procto_remcon()
        Dim cmdremcon As OleDbCommand
        Dim drremcon, drremcon1 As OleDbDataReader


        Dim todevice, tointerface, rowno As String
        Dim lineno, linecntr, j As Integer

        cmdremcon = New OleDbCommand("select * from ip where hostname = ? and connected = true and lineno <> 0 order by lineno ", con)
        cmdremcon.Parameters.AddWithValue("?", If(devicenet, ""))
        drremcon = cmdremcon.ExecuteReader
        Do While drremcon.Read
            ' As in procto_remsubinterface, the outer reader only counts passes. Each pass takes
            ' the lowest-numbered remaining link from a fresh query, and deleting its ip row below
            ' lets the next pass reach the next link.
            cmdremcon = New OleDbCommand("select * from ip where hostname = ? and connected = true and lineno <> 0 order by lineno ", con)
            cmdremcon.Parameters.AddWithValue("?", If(devicenet, ""))
            drremcon1 = cmdremcon.ExecuteReader
            drremcon1.Read()
            ' Column 7 of ip is the line number.
            lineno = drremcon1(7)
            rowno = drremcon1(0)
            If lineno <> 0 Then
                move_drawint(lineno, devicenet)
                If linecntr <= 2 Then
                    move_drawint(lineno, devicenet)
                    For i As Integer = lineno To ln - 1
                        j = i - 1
                        If Line1(j + 1) IsNot Nothing Then
                            Line1(j).X1 = Line1(j + 1).X1
                            Line1(j).X2 = Line1(j + 1).X2
                            Line1(j).Y1 = Line1(j + 1).Y1
                            Line1(j).Y2 = Line1(j + 1).Y2
                            CType(Line1(j), PowerPacks.Shape).BorderColor = CType(Line1(j + 1), PowerPacks.Shape).BorderColor
                        End If
                    Next
                    'Aligning the lines which comes after the removed line
                    booldoinvoke = False
                    picnetwork.Invalidate()
                    picnetwork.Refresh()
                    If ln <> 0 Then
                        ShapeCon.Shapes.Remove(Line1(ln - 1))
                        CType(Line1(ln - 1), PowerPacks.Shape).Visible = False
                        CType(Line1(ln - 1), PowerPacks.Shape).Name = ""
                        ln = ln - 1
                        ReDim Preserve Line1(UBound(Line1) - 1)
                    End If

                    'For the hostname which is being connected to
                    todevice = drremcon1("todevice")
                    tointerface = drremcon1("tointerface")
                    drremcon1.Close()
                    cmdremcon = New OleDbCommand("UPDATE ip SET connected = False,todevice = 'UA',tointerface = 'UA',lineno = 0,label_x = 0,label_y = 0 where hostname = ? and interfacetype = ? ", con)
                    cmdremcon.Parameters.AddWithValue("?", todevice)
                    cmdremcon.Parameters.AddWithValue("?", tointerface)
                    cmdremcon.ExecuteNonQuery()

                    'Delete from ip table
                    cmdremcon = New OleDbCommand("delete * from ip where hostname = ? and lineno = " & lineno & " ", con)
                    cmdremcon.Parameters.AddWithValue("?", If(devicenet, ""))
                    cmdremcon.ExecuteNonQuery()

                    'adjust line no
                    cmdremcon = New OleDbCommand("UPDATE ip SET lineno = lineno - 1 where lineno > 0 and lineno > " & lineno, con)
                    cmdremcon.ExecuteNonQuery()

                    cmdremcon = New OleDbCommand("UPDATE sub_int_det SET lineno = lineno - 1 where lineno > 0 and lineno > " & lineno, con)
                    cmdremcon.ExecuteNonQuery()
                End If
            End If

        Loop
        drremcon.Close()

    End Sub

    ''' <summary>
    ''' Clears the box's initial text on the first click only; init_txtclk stays True, so later
    ''' clicks keep what was typed.
    ''' </summary>
    Private Sub txtnetdes_Click(sender As Object, e As EventArgs) Handles txtnetdes.Click
        If init_txtclk = False Then
            init_txtclk = True
            txtnetdes.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same first-click clearing for the label box, tracked by its own flag.
    ''' </summary>
    Private Sub txtnetlabel_Click(sender As Object, e As EventArgs) Handles txtnetlabel.Click
        If init_txtclk1 = False Then
            init_txtclk1 = True
            txtnetlabel.Text = ""
        End If
    End Sub

    Private Sub txtnetlabel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtnetlabel.KeyPress
        ' Accepts letters, digits, '.', backspace, Enter, Tab and space; any other key is
        ' swallowed by setting Handled. For example, '-' and '_' are rejected.
        If ("abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789." & vbBack & "." & vbCr & vbTab & " ").Contains(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Click fires after MouseDown, so dbclickx and dbclicky already hold this press point. The
    ''' model panel is hidden and row 2 collapsed first; they reappear only when a device is hit.
    ''' </summary>
    Private Sub picnetwork_Click(sender As Object, e As EventArgs) Handles picnetwork.Click
        lblnetworkdes.Visible = False
        picdevmodel.Visible = False

        TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
        TableLayoutPanel1.RowStyles(2).Height = 0


        If conmove = False Then
            ' Outside connection mode, each device's 30-by-30 box at its useddev position is
            ' tested. With a device at (100, 50), a press at (115, 60) hits and one at (131, 60)
            ' misses. Each overlapping hit is shown in turn, so the last one stays.
            For c As Integer = 0 To dv - 1
                If dbclickx >= useddev(0, c) And dbclickx <= useddev(0, c) + 30 And dbclicky >= useddev(1, c) And dbclicky <= useddev(1, c) + 30 Then
                    ipassign_dev = useddev(2, c)
                    fetch_devicemodel_info()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills the panel with the description and picture of model seldev and opens row 2 of the
    ''' layout to 135 pixels to hold them.
    ''' </summary>
    Private Sub fetch_devicemodel_info()
        Dim devdescrip As String
        Dim strintroimgpath As String
        devdescrip = ""

        lblnetworkdes.Visible = True
        picdevmodel.Visible = True

        devdescrip = fetch_device_information()

        ' These four model names get an extra note after the model name.
        If seldev = "2501" Or seldev = "2503" Or seldev = "2950" Or seldev = "1912" Then
            lblnetworkdes.Text = "Model: " & seldev & "(End of Date)" & vbCrLf & devdescrip

        Else
            lblnetworkdes.Text = "Model: " & seldev & vbCrLf & devdescrip
        End If

        TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
        TableLayoutPanel1.RowStyles(2).Height = 135

        strintroimgpath = fetch_devmodel_imgpath()
        strdevmodelimgpath = strintroimgpath
        If strintroimgpath <> "" Then
            ' Image paths are relative to gstrpath; the file is loaded and scaled to the picture
            ' box. An empty path leaves the previous image in place.
            picdevmodel.Image = ScaleImage(Image.FromFile(localpath(gstrpath & "\" & strintroimgpath)), picdevmodel.Height, picdevmodel.Width)
        End If
        ' The canvas is repainted only when devices are placed.
        If dv > 0 Then
            booldoinvoke = False
            picnetwork.Invalidate()
            picnetwork.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Returns column 5 of the first device_models row for seldev, or an empty string when no row
    ''' matches; a null seldev is searched as empty.
    ''' </summary>
    Private Function fetch_devmodel_imgpath() As String
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim devmodelinfo As String

        devmodelinfo = ""

        cmd = New OleDbCommand("select * from device_models where device_model=?", con)
        cmd.Parameters.AddWithValue("?", If(seldev, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            devmodelinfo = dr(5)
        End If
        dr.Close()
        fetch_devmodel_imgpath = devmodelinfo
    End Function

    ''' <summary>
    ''' Same lookup as fetch_devmodel_imgpath, returning column 4 instead.
    ''' </summary>
    Private Function fetch_device_information() As String
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim devmodelinfo As String

        devmodelinfo = ""

        cmd = New OleDbCommand("select * from device_models where device_model=?", con)
        cmd.Parameters.AddWithValue("?", If(seldev, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            devmodelinfo = dr(4)
        End If
        dr.Close()
        fetch_device_information = devmodelinfo
    End Function

    ''' <summary>
    ''' Same hit test as picnetwork_Click, calling showdevprop for each device hit.
    ''' </summary>
    Private Sub picnetwork_DoubleClick(sender As Object, e As EventArgs) Handles picnetwork.DoubleClick
        If conmove = False Then
            For c As Integer = 0 To dv - 1
                If dbclickx >= useddev(0, c) And dbclickx <= useddev(0, c) + 30 And dbclicky >= useddev(1, c) And dbclicky <= useddev(1, c) + 30 Then
                    ipassign_dev = useddev(2, c)
                    showdevprop()
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' localmouseposition is the drop point in picture-box coordinates and gates the drop. The
    ''' handlers below receive e.X and e.Y, which DragEventArgs gives in screen coordinates.
    ''' </summary>
    Private Sub picnetwork_DragDrop(sender As Object, e As DragEventArgs) Handles picnetwork.DragDrop
        localmouseposition = picnetwork.PointToClient(Cursor.Position)
        If condfor_picdragdrop(localmouseposition.X, localmouseposition.Y) = True Then

        Else

            ' When picdrag is set, the drop goes to condfor_picdragtrue. Otherwise seldev names
            ' either one of the listed interface kinds or a device model, and a model first gets
            ' its info panel filled.
            If picdrag = True Then
                condfor_picdragtrue(e.X, e.Y)
            Else
                If seldev = "Serial" Or seldev = "Ethernet" Or seldev = "IsdnBri" Or seldev = "Frame Relay" Or seldev = "Fast Ethernet" Or seldev = "Gigabit Ethernet" Or seldev = "Cloud" Then
                    condfor_selected_device_interface(e.X, e.Y)
                Else
                    fetch_devicemodel_info()
                    condfor_selected_device_routerswitchpc()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only bitmap payloads are accepted, as a copy. Anything else gets DragDropEffects.None, so
    ''' DragDrop is not raised for it.
    ''' </summary>
    Private Sub picnetwork_DragEnter(sender As Object, e As DragEventArgs) Handles picnetwork.DragEnter
        Try

            If e.Data.GetDataPresent(GetType(Bitmap)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If

        Catch ex As Exception
            MessageBox.Show("Drag Enter error")
        End Try

    End Sub

    ''' <summary>
    ''' Each press records its point twice: line_startx and line_starty for drawing, and dbclickx
    ''' and dbclicky for the Click and DoubleClick hit tests that follow. picmove is reset on every
    ''' press.
    ''' </summary>
    Private Sub picnetwork_MouseDown(sender As Object, e As MouseEventArgs) Handles picnetwork.MouseDown
        Dim condforcon As Boolean
        Dim lnno As Integer
        Dim retstr() As String
        condforcon = False
        lnno = 0

        line_startx = e.X
        line_starty = e.Y
        picmove = False
        dbclickx = e.X
        dbclicky = e.Y

        If e.Button = Windows.Forms.MouseButtons.Left Then
            'if left button is pressed
            If conmove = True Then
                ' conmove_istrue returns its answer as "flag#lineno"; for example, "True#3" gives
                ' condforcon True and lnno 3.
                retstr = Split(conmove_istrue(line_startx, line_starty), "#")
                condforcon = CType(retstr(0), Boolean)
                lnno = CInt(retstr(1))
                ' A pending cancel is consumed here: connection mode stays on and this press does
                ' nothing else.
                If concancel = True Then
                    conmove = True
                    concancel = False
                Else
                    picnetwork.Cursor = Cursors.Default
                    ' While a new connection is drawn, the end of the last line, Line1(ln - 1),
                    ' moves to the press point.
                    If new_connection = True Then
                        Line1(ln - 1).X2 = e.X
                        Line1(ln - 1).Y2 = e.Y
                    End If
                    booldoinvoke = False
                    picnetwork.Invalidate()

                    ' On a valid target the connection is completed. Otherwise the user can retry;
                    ' on Cancel, the last line is dropped, ln is lowered and the array is resized.
                    If condforcon = True Then
                        condfor_clkin_true(line_startx, line_starty, lnno)
                        condforcon = False
                        int_cat = ""
                    Else
                        If MsgBox("Please select the appropriate place to make the Connection." & vbCrLf & "Click on Cancel to cancel this connection", MsgBoxStyle.OkCancel, "Improper Selection") = MsgBoxResult.Cancel Then
                            conmove = False
                            picnetwork.Controls.Remove(ShapeCon)
                            ShapeCon.Shapes.Remove(Line1(ln - 1))
                            ln = ln - 1
                            ' ReDim Preserve keeps the leading entries, with the upper bound set
                            ' to the new ln.
                            ReDim Preserve Line1(ln)

                        End If
                        'Refresh the Picturebox
                        booldoinvoke = False
                        picnetwork.Invalidate()
                        picnetwork.Refresh()
                    End If

                End If
            Else
                ' Outside connection mode, left presses go to conmove_isfalse and right presses to
                ' conmove_isfalse_forrightbutton; a right press during a connection is ignored.
                conmove_isfalse(line_startx, line_starty)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

            If conmove = False Then
                conmove_isfalse_forrightbutton()
            End If

        End If
    End Sub
End Class
