' Lets the user drag devices and connection lines around the network canvas (picnetwork), saves
' each new device position to the database, and redraws the scene. The handlers share form-level
' state: useddev holds one column per placed device, Line1 holds the line shapes, strint_text
' holds the label texts, and rec, dv and ln index into these. A drag runs MouseMove, then the
' devicenames update, then condto_movethe_line, which uses fetch_linestartx_endx and
' condto_movethelable to re-anchor every attached line and its labels, and then cond_toscrollbar.
' Every redraw follows the same order: set booldoinvoke to False, then call Invalidate and then
' Refresh, because Paint draws only while that flag is False. The New menu resets all of this
' shared state.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic.PowerPacks
Imports System

Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles three drag modes, chosen by flags: picmove moves a device, line_draw stretches a new
    ''' line, and conmove follows a pending connection. line_startx and line_starty are updated on
    ''' every move, even outside the canvas, because the line end positions below are derived from
    ''' them.
    ''' </summary>
    Private Sub picnetwork_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetwork.MouseMove

        line_startx = e.X
        line_starty = e.Y
        ' Moves outside the allowed canvas area are ignored entirely.
        If check_coordinates(e.X, e.Y) Then


            If e.Button = MouseButtons.Left And picmove Then

                ' The model string picks the drag cursor. strico is set as well, and Paint draws
                ' device icons only when strico is not empty. Models not listed here keep the
                ' current cursor and strico.
                If (seldev = "2501") Or (seldev = "2503") Or (seldev = "2610") Or (seldev = "2620") Or (seldev = "805") Or (seldev = "806") Or (seldev = "1710") Or (seldev = "1720") Or (seldev = "2621") Or (seldev = "3620") Or (seldev = "3640") Or (seldev = "2610XM") Or (seldev = "2620XM") Or (seldev = "1905") Or (seldev = "1921") Or (seldev = "1941") Or (seldev = "2611XM") Or (seldev = "2621XM") Then

                    strico = ModNwDes.gstrpath + "\router.ico"
                    picnetwork.Cursor = New Cursor(gstrpath + "\router.ico")

                ElseIf (seldev = "2950") Or (seldev = "1912") Or (seldev = "2960-24TT-L") Or (seldev = "2960-8TC-L") Or (seldev = "2970G-24T") Or (seldev = "3550") Then

                    picnetwork.Cursor = New Cursor(gstrpath + "\switch.ico")
                    strico = ModNwDes.gstrpath + "\switch.ico"

                ElseIf (seldev = "PC") Then

                    strico = ModNwDes.gstrpath + "\Pc04.ico"
                    picnetwork.Cursor = New Cursor(gstrpath + "\Pc04.ico")
                End If

                ' rec is the slot of the device being dragged. Column 0 holds x, 1 holds y, 2
                ' holds the model and 3 holds the label; Paint also reads column 4 as the image
                ' key.
                If seldev <> "" Then
                    useddev(0, rec) = e.X
                    useddev(1, rec) = e.Y
                    useddev(2, rec) = seldev
                    useddev(3, rec) = devicenet 'textboxlabel of the selected node from 'devicemodel'panel


                    ' The position is written on every mouse-move event, keyed by hostname. A
                    ' Nothing devicenet is sent as an empty string.
                    Dim comdv As New OleDbCommand("UPDATE devicenames SET xpos = ?, ypos = ? WHERE hostname = ? ", con)  '(xpos and ypos)
                    comdv.Parameters.AddWithValue("@xpos", e.X)
                    comdv.Parameters.AddWithValue("@ypos", e.Y)
                    comdv.Parameters.AddWithValue("@hostname", If(devicenet, ""))
                    comdv.ExecuteNonQuery()

                    ' Clearing booldoinvoke before Invalidate and Refresh is what lets the Paint
                    ' handler draw. Without it the refresh paints nothing.
                    booldoinvoke = False
                    picnetwork.Invalidate()
                    picnetwork.Refresh()
                    ' The lines are moved and the scroll area recalculated only after the device's
                    ' new position is in useddev, because both steps read useddev(0..1, rec).
                    condto_movethe_line(e.X, e.Y)
                    cond_toscrollbar()

                End If


            Else
                If e.Button = MouseButtons.Left And line_draw Then
                    booldoinvoke = False
                    picnetwork.Invalidate()
                    picnetwork.Refresh()

                    ' Example: e.X = 200 and e.Y = 100 give line_startx 190 and line_starty 110,
                    ' so the end of line UBound - 1 moves to (180, 120).
                    line_startx = e.X - 10
                    line_starty = e.Y + 10
                    Line1(UBound(Line1) - 1).X2 = line_startx - 10
                    Line1(UBound(Line1) - 1).Y2 = line_starty + 10
                    ' Returning here keeps the conmove branch from also moving line ln - 1.
                    Exit Sub
                Else

                    If conmove Then

                        For i = 0 To dv
                            If useddev(0, i) <> "" And useddev(1, i) <> "" Then

                                ' The hit box is the 50 by 50 square that starts at the device's
                                ' top-left position.
                                If e.X >= useddev(0, i) And e.X <= useddev(0, i) + 50 And e.Y >= useddev(1, i) And e.Y <= useddev(1, i) + 50 Then
                                    Dim memcursor As New IO.MemoryStream(My.Resources.CROSS03)
                                    picnetwork.Cursor = New Cursor(memcursor)
                                Else
                                    picnetwork.Cursor = Cursors.Default
                                End If
                            End If
                        Next


                        ' Here line_startx still equals e.X, so the end of line ln - 1 follows the
                        ' cursor at (e.X - 10, e.Y + 10).
                        Line1(ln - 1).X2 = line_startx - 10
                        Line1(ln - 1).Y2 = line_starty + 10
                        booldoinvoke = False
                        picnetwork.Invalidate()
                        picnetwork.Refresh()

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the scroll area of Panel1 from the device positions, then repaints.
    ''' </summary>
    Private Sub cond_toscrollbar()
        ' Resetting first lets the scroll area shrink again once no device lies near the edges.
        Panel1.AutoScrollMinSize = New Size(0, 0)
        Dim dblX, dblY As Integer
        For i = 0 To dv
            If useddev(0, i) <> "" And useddev(1, i) <> "" Then


                dblX = useddev(0, i)
                dblY = useddev(1, i)
                ' Example: with a canvas width of 800, a device at x = 760 is past 750, so the
                ' larger scroll size is set. One such device is enough, so the loop stops.
                If dblX > picnetwork.Width - 50 Then
                    Panel1.AutoScrollMinSize = New Size(1148, 720)
                    Exit For
                End If
                If dblY > picnetwork.Height - 50 Then
                    Panel1.AutoScrollMinSize = New Size(1148, 720)
                    Exit For
                End If
            End If
        Next
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub
    ''' <summary>
    ''' Accepts a point only when 0 &lt;= x &lt;= Width - 50 and 0 &lt;= y &lt;= Height - 50. With a
    ''' width of 800, x = 750 passes and x = 751 fails. The 50-pixel margin matches the size of the
    ''' device hit box.
    ''' </summary>
    Private Function check_coordinates(ByVal xpos As Integer, ByVal ypos As Integer) As Boolean
        Dim blncoor = True
        If xpos < 0 Then
            blncoor = False
        End If
        If ypos < 0 Then
            blncoor = False
        End If
        If xpos > picnetwork.Width - 50 Then
            blncoor = False
        End If
        If ypos > picnetwork.Height - 50 Then
            blncoor = False
        End If

        Return blncoor
    End Function
    ''' <summary>
    ''' Re-anchors every line attached to the dragged device (devicenet): first the connected rows
    ''' of the ip table, then the sub_int_det rows that name it as todevice. It then rebuilds the
    ''' picture.
    ''' </summary>
    Private Sub condto_movethe_line(ByVal rix As Integer, ByVal riy As Integer)

        Dim cmd0 As New OleDbCommand("select * from ip where hostname = ? and connected = true and lineno <> 0 order by lineno ", con)
        cmd0.Parameters.AddWithValue("@hostname", If(devicenet, ""))
        Dim lineno As Integer
        Dim readerx As OleDbDataReader = cmd0.ExecuteReader
        Dim strline_partialname As String
        While readerx.Read
            ' Columns are read by ordinal, and column 7 is the line number. Line numbers start at
            ' 1, so line n is Line1(n - 1).
            lineno = readerx.Item(7)
            Dim rix1 As Integer = readerx.Item(9)
            Dim riy1 As Integer = readerx.Item(10)
            strline_partialname = fetch_linestartx_endx(lineno)
            ' When the device is the line's start ("s"), the start snaps to an offset of (+30,
            ' +15) from the device's stored position. When it is the end ("e"), the end follows
            ' the cursor at an offset of +5.
            If strline_partialname = "s" Then
                Line1(lineno - 1).X1 = useddev(0, rec) + 30
                Line1(lineno - 1).Y1 = useddev(1, rec) + 15
                condto_movethelable(devicenet, lineno)

            ElseIf strline_partialname = "e" Then
                Line1(lineno - 1).X2 = line_startx + 5
                Line1(lineno - 1).Y2 = line_starty + 5
                condto_movethelable(devicenet, lineno)
            End If
        End While
        readerx.Close()

        Dim cmdx As New OleDbCommand("select * from sub_int_det where todevice=? and lineno <> 0 order by lineno ", con)
        cmdx.Parameters.AddWithValue("@todevice", If(devicenet, ""))
        readerx = cmdx.ExecuteReader
        While readerx.Read
            lineno = readerx.Item(4)
            Dim rix2 As Integer = readerx.Item(5)
            Dim riy2 As Integer = readerx.Item(6)
            strline_partialname = fetch_linestartx_endx(lineno)
            If strline_partialname = "s" Then
                Line1(lineno - 1).X1 = useddev(0, rec) + 30
                Line1(lineno - 1).Y1 = useddev(1, rec) + 15
                condto_movethelable(devicenet, lineno)
            ElseIf strline_partialname = "e" Then
                Line1(lineno - 1).X2 = line_startx + 5
                Line1(lineno - 1).Y2 = line_starty + 5
                condto_movethelable(devicenet, lineno)
            End If

        End While
        readerx.Close()

        ' The image is cleared and pic_refresh is set before paintpic runs.
        picnetwork.Image = Nothing
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
        pic_refresh = True
        paintpic("")

    End Sub
    ''' <summary>
    ''' Refreshes the labels of line line_no at both of its ends: first for the dragged device rec,
    ''' then for the device k found at the other end.
    ''' </summary>
    Private Sub condto_movethelable(ByVal host_name As String, ByVal line_no As Integer)
        Dim reader As OleDbDataReader
        Dim Strconnected_interface, strconnected_ip, Strconnected_subnet As String
        Strconnected_interface = ""
        strconnected_ip = ""
        Strconnected_subnet = ""
        ' The host_name argument is replaced by the label of the dragged device, so callers'
        ' values are not used.
        host_name = useddev(3, rec)

        move_drawint(line_no, host_name)

        host_name = useddev(3, rec)

        Dim cmd1 As New OleDbCommand("select * from ip where lineno = ? and hostname = ? ", ModNwDes.con)
        cmd1.Parameters.AddWithValue("@lineno", line_no)
        cmd1.Parameters.AddWithValue("@hostname", If(host_name, ""))


        reader = cmd1.ExecuteReader
        frame_connection = False


        ' A direct ip row for this line is tried first, and frame_connection stays False.
        ' Otherwise the ip-to-sub_int_det join is used and frame_connection becomes True. In the
        ' joined row, the interface, ip and subnet values sit at ordinals 0, 15 and 16.
        If reader.HasRows Then
            reader.Read()
            Strconnected_interface = reader(0)
            strconnected_ip = reader(5)
            Strconnected_subnet = reader(6)
            reader.Close()

        Else
            Dim cmdx As New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [sub_int_det].[lineno] = ? and  [ip].hostname = ? ", ModNwDes.con)
            cmdx.Parameters.AddWithValue("@lineno", line_no)
            cmdx.Parameters.AddWithValue("@hostname", If(host_name, ""))

            reader = cmdx.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                frame_connection = True

                Strconnected_interface = reader(0)

                strconnected_ip = reader(15)
                Strconnected_subnet = reader(16)
            End If
            reader.Close()
        End If
        Dim x, Y, linenoi, k As Integer
        If strconnected_ip <> "" Then


            ' Searches for the device slot k whose label equals the value read into
            ' strconnected_ip.
            For k = 0 To dv
                If useddev(3, k) <> "" Then
                    If useddev(3, k) = strconnected_ip Then
                        Exit For
                    End If
                End If

            Next k
            x = useddev(0, rec)
            Y = useddev(1, rec)
            ' Draws the labels at the dragged device's position. host_name then switches to device
            ' k, so the next lookup reads that device's row.
            drawlbl_move(line_no, rec, k, Strconnected_interface, x, Y, strconnected_ip, Strconnected_subnet)


            host_name = useddev(3, k)
        End If

        Dim cmd2 As New OleDbCommand("select * from ip where lineno = ? and hostname = ? ", ModNwDes.con)
        cmd2.Parameters.AddWithValue("@lineno", linenoi + 1)
        cmd2.Parameters.AddWithValue("@hostname", If(host_name, ""))


        reader = cmd2.ExecuteReader
        frame_connection = False


        If reader.HasRows Then
            reader.Read()
            Strconnected_interface = reader(0)
            strconnected_ip = reader(5)
            Strconnected_subnet = reader(6)

            reader.Close()

        Else
            Dim cmdx As New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [sub_int_det].[lineno] = ? and  [ip].hostname = ? ", ModNwDes.con)
            cmdx.Parameters.AddWithValue("@lineno", linenoi + 1)
            cmdx.Parameters.AddWithValue("@hostname", If(host_name, ""))
            reader = cmdx.ExecuteReader
            frame_connection = True
            If reader.HasRows Then
                reader.Read()
                Strconnected_interface = reader(0)
                strconnected_ip = reader(15)
                Strconnected_subnet = reader(16)
                reader.Close()
            End If
        End If
        x = useddev(0, k)
        Y = useddev(1, k)
        ' The same call as above, but with rec and k swapped and with device k's position.
        drawlbl_move(line_no, k, rec, Strconnected_interface, x, Y, strconnected_ip, Strconnected_subnet)

    End Sub
    ''' <summary>
    ''' Reads the linestart_endx row for devicenet and the given line. It returns "s" if the start
    ''' flag is set and "e" if the end flag is set.
    ''' </summary>
    Private Function fetch_linestartx_endx(ByVal line_no As Integer) As String
        Dim cmdfind As New OleDbCommand("select *  from linestart_endx where hostname=? and lineno=?", con)
        cmdfind.Parameters.AddWithValue("@hostname", If(devicenet, ""))
        cmdfind.Parameters.AddWithValue("@lineno", line_no)
        Dim readerx As OleDbDataReader = cmdfind.ExecuteReader
        Dim linestartx, lineendx As Boolean

        If readerx.HasRows Then
            readerx.Read()
            linestartx = readerx.Item(1)
            lineendx = readerx.Item(2)
        End If
        readerx.Close()

        ' If both flags are set, "s" wins. If there is no row or neither flag is set, the function
        ' returns Nothing, which matches neither branch in the callers, so the line is left as it
        ' is.
        If linestartx = True Then
            Return ("s")
        ElseIf lineendx = True Then
            Return ("e")
        End If


    End Function

    Private Sub picnetwork_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetwork.MouseUp

        picnetwork.Cursor = Cursors.Default
        If dv > 0 Then
            booldoinvoke = False
            picnetwork.Invalidate()
            picnetwork.Refresh()
        End If
        ' Clearing line_draw ends the stretching of a new line in MouseMove.
        line_draw = False

    End Sub

    Private Sub picnetwork_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picnetwork.Paint

        Dim drawfont As New Font("Arial", 10, FontStyle.Regular)
        Dim drawbrush As New SolidBrush(Drawing.Color.Black)
        ' Draws only when a redraw was requested through booldoinvoke. Afterwards it sets the flag
        ' True, so later Paint events draw nothing until the flag is cleared again.
        If Not booldoinvoke Then
            If strico <> "" Then

                For i = 0 To dv

                    If useddev(0, i) <> "" And useddev(1, i) <> "" Then
                        Dim newbmp As Bitmap
                        ' The icon file comes from localpath applied to column 4. The label is
                        ' drawn 30 pixels below the icon, and the bitmap is released after
                        ' drawing.
                        newbmp = New Bitmap(localpath(useddev(4, i)))
                        Dim x, Y As Integer
                        x = useddev(0, i)
                        Y = useddev(1, i)
                        e.Graphics.DrawImage(newbmp, x, Y)
                        e.Graphics.DrawString(useddev(3, i), drawfont, drawbrush, x, Y + 30)

                        newbmp.Dispose()

                    End If
                Next

            End If

            proctoenable_picboxscrollbar()

            Dim array() As String
            Dim textx, texty As Integer
            ' Each entry has the form text#x#y. For example, "label#120#45" draws "label" at (120,
            ' 45). The loop stops before the slot at the upper bound, so nothing is drawn while
            ' UBound is 0.
            If UBound(strint_text) > 0 Then
                For cnt As Integer = 0 To UBound(strint_text) - 1
                    array = Split(strint_text(cnt), "#")
                    textx = CInt(array(1))
                    texty = CInt(array(2))
                    e.Graphics.DrawString(array(0), drawfont, drawbrush, textx, texty)


                Next cnt

            End If
            booldoinvoke = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every paint. Unlike cond_toscrollbar, it never resets the scroll size, and it sets
    ''' the larger 1456 by 876 area.
    ''' </summary>
    Private Sub proctoenable_picboxscrollbar()

        For i = 0 To dv
            If useddev(0, i) <> "" And useddev(1, i) <> "" Then
                Dim newbmp As Bitmap
                newbmp = New Bitmap(localpath(useddev(4, i)))
                Dim dblX, dblY As Integer
                dblX = useddev(0, i)
                dblY = useddev(1, i)
                If dblX > picnetwork.Width - 50 Then
                    Panel1.AutoScrollMinSize = New Size(1456, 876)
                    Exit Sub
                End If
                If dblY > picnetwork.Height - 50 Then
                    Panel1.AutoScrollMinSize = New Size(1456, 876)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub txtnetdes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtnetdes.KeyPress

        ' Allows letters, digits, '.', Backspace, Enter, Tab and space. Any other key, such as
        ' '-', is discarded by setting e.Handled.
        If Not "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789.".Contains(e.KeyChar) Then
            If e.KeyChar <> ControlChars.Back Then
                If e.KeyChar <> ControlChars.Cr Then
                    If e.KeyChar <> ControlChars.Tab Then
                        If e.KeyChar <> " " Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub mnuexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuexit.Click

        blncancelclk = 0
        Me.Close()

    End Sub

    Private Sub mnunew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnunew.Click
        ' The save prompt appears only when the canvas was edited and not saved.
        If picedit Then
            If Not mnusave_file Then
                ' Only Yes saves; No goes on to clear the canvas, and Cancel keeps it.
                Dim n As Integer = MsgBox("Do you want to save the network", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Save the Network?")
                If n = MsgBoxResult.Yes Then

                    proctoquitwith_saving()
                ElseIf n = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If
        picnetwork.Image = Nothing
        picnetwork.Refresh()

        ' Each of the ln line shapes is removed from ShapeCon, hidden and unnamed before Line1 is
        ' reallocated.
        For i = 0 To ln - 1
            ShapeCon.Shapes.Remove(Line1(i))
            CType(Line1(i), Shape).Visible = False
            CType(Line1(i), Shape).Name = ""
        Next

        ' Leaving booldoinvoke True means the canvas stays blank until a later action requests a
        ' redraw.
        booldoinvoke = True
        blncancelclk = False
        endcon = False
        picedit = False
        init_txtclk = False
        init_txtclk1 = False
        r = 0
        delete_tableentries()
        dv = 0
        s = 0
        p = 0
        rec = 0
        ln = 0
        ' dv is zeroed first, so useddev is reallocated with a single device column, index 0.
        ReDim useddev(4, dv)

        nodeclick = False
        mnusave_file = False
        ReDim Line1(0)
        ' With UBound 0 in Line1 and strint_text, the Paint text loop is skipped until new entries
        ' are added.
        ReDim strint_text(0)
        seldevcat = ""
        txtnetlabel.Text = ""
        txtnetlabel.Text = "Enter the Lab Title here"
        txtnetdes.Text = ""

        txtnetdes.Text = "Please enter the description of the lab here"

    End Sub
    Private Sub panel_devicemodelinfo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles panel_devicemodelinfo.MouseEnter
        ' Focusing the panel when the pointer enters lets it receive MouseWheel events.
        panel_devicemodelinfo.Focus()
    End Sub

    Private Sub panel_devicemodelinfo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel_devicemodelinfo.MouseWheel
        ' Each wheel event scrolls 2 units, clamped to the scrollbar's range. For example, from
        ' Value 1 with Minimum 0, scrolling up sets 0 instead of -1.
        If (e.Delta > 0) Then
            If panel_devicemodelinfo.VerticalScroll.Value - 2 >= panel_devicemodelinfo.VerticalScroll.Minimum Then
                panel_devicemodelinfo.VerticalScroll.Value -= 2
            Else
                panel_devicemodelinfo.VerticalScroll.Value = panel_devicemodelinfo.VerticalScroll.Minimum
            End If
        Else

            If panel_devicemodelinfo.VerticalScroll.Value + 2 <= panel_devicemodelinfo.VerticalScroll.Maximum Then
                panel_devicemodelinfo.VerticalScroll.Value += 2
            Else
                panel_devicemodelinfo.VerticalScroll.Value = panel_devicemodelinfo.VerticalScroll.Maximum
            End If
        End If
    End Sub

    Private Sub picdevmodel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picdevmodel.DoubleClick
        ' Shows the device model image in frmimageresize and waits until that dialog closes.
        Dim frm As New frmimageresize(strdevmodelimgpath)
        frm.ShowDialog()

    End Sub

    Private Sub commentedcode()
    End Sub

    Private Sub buthide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buthide.Click

        lblnetworkdes.Visible = False
        picdevmodel.Visible = False
        ' Collapses row 2 of the layout to zero height so the remaining rows take its space.
        TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
        TableLayoutPanel1.RowStyles(2).Height = 0


        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()

    End Sub

    Private Sub frmdesmain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Redraws only when at least one device index beyond 0 exists.
        If dv > 0 Then
            booldoinvoke = False
            picnetwork.Invalidate()
            picnetwork.Refresh()
        End If
    End Sub
    Private Sub Panel1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Panel1.Scroll
        If dv > 0 Then
            booldoinvoke = False
            picnetwork.Invalidate()
            picnetwork.Refresh()
        End If
    End Sub

End Class
