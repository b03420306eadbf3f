' Resets the design's working tables, places short interface labels next to connection lines on
' the network picture, saves the design to a .dgm file and starts a new connection from a clicked
' device. Line endpoints come from the Line1 array, and device positions come from useddev (row 0
' is x, row 1 is y, and row 3 is the host name used in queries). Label positions are written back
' to label_x/label_y in ip or sub_int_det through the shared OleDb connection con, which must
' already be open. Interface names are shortened to the type's first letter plus its last
' character, then joined by "/" to a shortened unit part. After label or connection changes,
' booldoinvoke is cleared and picnetwork is invalidated and refreshed so it repaints at once.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.OleDb

Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drops configdata and recreates it with two columns, refills it row by row from
    ''' config_template, then deletes every row of the route, ARP, OSPF, EIGRP and BGP tables. The
    ''' DROP throws if configdata does not exist. Nothing runs in a transaction, so a failure
    ''' partway leaves the tables partly reset.
    ''' </summary>
    Public Sub delcol()
        Dim drx As OleDb.OleDbDataReader
        'FIRST TO TRUNCATE THE CONFIGDATA TABLE
        Dim update_cmd As New OleDbCommand("DROP TABLE configdata", con)
        update_cmd.ExecuteNonQuery()

        '          ''AFTER THIS TO  CREATE CONFIGDATA TABLE
        update_cmd = New OleDbCommand("CREATE TABLE configdata (Config_Variable TEXT, default1 MEMO)", con)
        update_cmd.ExecuteNonQuery()

        'THEN TO FETCH DATA FROM CONFIG_TEMPLATE TABLE AND INSERT THEM INTO CONFIGDATA
        Dim rscom As OleDbCommand = New OleDbCommand("SELECT * FROM config_template", con)
        ' Only the first two columns of each config_template row are copied, read by position, so
        ' the template's column order matters.
        Dim rsread As OleDbDataReader = rscom.ExecuteReader
        While rsread.Read()
            ' A NULL default value is passed on to the insert as NULL.
            Dim constr As String = rsread(0)
            Dim defstr As Object = rsread(1)
            ' A new command is built for each row; OleDb binds "?" markers by the order of
            ' AddWithValue calls, not by name, so the two calls must stay in column order.
            update_cmd = New OleDbCommand("INSERT INTO configdata  (Config_Variable,default1) VALUES (?,?)", con)
            update_cmd.Parameters.AddWithValue("?", constr)
            update_cmd.Parameters.AddWithValue("?", defstr)
            update_cmd.ExecuteNonQuery()

        End While
        rsread.Close()

        '          ''TO DELETE ROUT_DEV AND ROUTE_IP TABLES
        update_cmd = New OleDbCommand("DELETE * from rout_dev", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("DELETE * from route_ip", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("delete * from ARP", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("DELETE * from ospf_dev", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("DELETE * from ospf_ip", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("DELETE * from eigrp_dev", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("DELETE * from eigrp_ip", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("delete * from bgp_dev", con)
        update_cmd.ExecuteNonQuery()
        update_cmd = New OleDbCommand("delete * from bgp_ip", con)
        update_cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Finds the ip row on line line_num for host h_name and builds the shortened label text for
    ''' that interface. If no direct row matches, it falls back to a join with sub_int_det, where
    ''' the line number is stored. The same lookup is then repeated with the value read into strip
    ''' in place of the host name, producing a second label string.
    ''' </summary>
    Public Sub move_drawint(ByVal line_num As Integer, ByVal h_name As String)

        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim strint As String = ""
        Dim struppint As String = ""
        Dim strip As String = ""
        Dim strint_typ As String = ""
        Dim x_labl As Integer
        Dim y_labl As Integer
        Dim arr_int() As String
        Dim str_ty As String = ""
        Dim str_num As String = ""
        Dim str_ch As String = ""
        Dim print_str As String = ""

        Dim print_str1 As String = ""
        Dim str_1 As String = ""
        Dim str_2 As String = ""
        Dim str_3 As String = ""
        Dim str_4 As String = ""

        Dim tdev As String = ""
        Dim rdev As String = ""


        ' line_num is concatenated as an Integer and the host name is bound as a parameter;
        ' columns are read by position, so the ip column order must not change.
        command = New OleDbCommand("select * from ip where lineno = " & line_num & " and hostname = ? ", con)
        command.Parameters.AddWithValue("?", h_name)
        reader = command.ExecuteReader()

        If reader.HasRows Then
            reader.Read()
            x_labl = reader(9)
            y_labl = reader(10)
            strint = reader(0)
            strip = reader(5)
            reader.Close()

        Else
            ' In the joined result the positions differ (17, 18, 0 and 14). If neither query
            ' returns a row, strint stays empty and the label text ends up empty.
            command = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [sub_int_det].[lineno] = " & line_num & " and  [ip].hostname = ? ", con)
            command.Parameters.AddWithValue("?", h_name)
            reader = command.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                x_labl = reader(17)
                y_labl = reader(18)
                strint = reader(0)
                strip = reader(14)
            End If
            reader.Close()

        End If

        ' Worked example: "Serial0/1" splits into "Serial0" and "1"; the type part becomes "S"+"0"
        ' = "S0" and the one-character unit is kept, giving "S0/1". A name without "/", such as
        ' "Ethernet0", keeps no type prefix and becomes "E"+"0" = "E0".
        arr_int = Split(strint, "/")
        If UBound(arr_int) > 0 Then
            str_ty = Microsoft.VisualBasic.Left(arr_int(0), 1)
            str_num = Microsoft.VisualBasic.Right(arr_int(0), 1)
            str_ty = str_ty & str_num
            strint = arr_int(1)
        End If

        ' Units longer than one character keep their first and last characters: "10" gives "1" and
        ' "0", so "10"; "12" gives "12"; "123" gives "13".
        If Len(strint) > 1 Then
            str_1 = Microsoft.VisualBasic.Left(strint, 1)
            str_2 = Microsoft.VisualBasic.Right(strint, 1)
            str_3 = Microsoft.VisualBasic.Left(str_2, 1)

            If Not (Asc(str_3) >= Asc("1") And Asc(str_3) <= Asc("9")) Then
                str_2 = Microsoft.VisualBasic.Right(strint, 1)

            End If
            str_4 = str_1 & str_2
        Else
            str_4 = strint
        End If

        If Not str_ty = "" Then
            print_str1 = str_ty + "/" + str_4
        Else
            print_str1 = str_4
        End If


        ' Second end of the line: the same two-step lookup, but keyed by strip.
        command = New OleDbCommand("select * from ip where lineno = " & line_num & " and hostname = ? ", con)
        command.Parameters.AddWithValue("?", strip)
        reader = command.ExecuteReader()

        If reader.HasRows Then
            reader.Read()
            x_labl = reader(9)
            y_labl = reader(10)
            strint = reader(0)
            reader.Close()

        Else
            command = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [sub_int_det].[lineno] = " & line_num & " and  [ip].hostname = ? ", con)
            command.Parameters.AddWithValue("?", strip)
            reader = command.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                x_labl = reader(17)
                y_labl = reader(18)
                strint = reader(0)
                strip = reader(14)
            End If
            reader.Close()

        End If

        arr_int = Split(strint, "/")
        ' The type prefix is reset so a second name without "/" does not inherit the first end's
        ' prefix.
        str_ty = ""

        If UBound(arr_int) > 0 Then
            str_ty = Microsoft.VisualBasic.Left(arr_int(0), 1)
            str_num = Microsoft.VisualBasic.Right(arr_int(0), 1)
            str_ty = str_ty & str_num
            strint = arr_int(1)
        End If

        If Len(strint) > 1 Then
            str_1 = Microsoft.VisualBasic.Left(strint, 1)
            str_2 = Microsoft.VisualBasic.Right(strint, 1)
            str_3 = Microsoft.VisualBasic.Left(str_2, 1)

            If Not (Asc(str_3) >= Asc("1") And Asc(str_3) <= Asc("9")) Then
                str_2 = Microsoft.VisualBasic.Right(strint, 1)

            End If
            str_4 = str_1 & str_2
        Else
            str_4 = strint
        End If

        If Not str_ty = "" Then
            print_str = str_ty + "/" + str_4
        Else
            print_str = str_4
        End If

    End Sub
    Private Sub mnuexportconf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuexportconf.Click
        procto_exportconf()
    End Sub

    ''' <summary>
    ''' Records that the form was closed through Cancel; cmdexit sets the same flag to False before
    ''' closing.
    ''' </summary>
    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        blncancelclk = True
        Me.Close()
    End Sub

    Private Sub cmdexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdexit.Click
        blncancelclk = False
        Me.Close()
    End Sub

    Private Sub cmdsaveconf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdsaveconf.Click

        procto_saveconftofile()

    End Sub

    Private Sub mnusaveconfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnusaveconfig.Click
        procto_saveconftofile()
    End Sub

    ''' <summary>
    ''' Saves the design through the stream the dialog opens, keeping whatever file name the user
    ''' chose. mnusave_file is set to True even when the dialog is cancelled.
    ''' </summary>
    Private Sub procto_saveconftofile1()
        Dim myStream As Stream = Nothing
        ' picedit False means nothing has been drawn, so there is nothing to save.
        If picedit = False Then
            MsgBox("No Network has been designed to save", vbCritical)
            Exit Sub
        End If
        Dim saveFileDialog1 As New SaveFileDialog()

        saveFileDialog1.Title = "Save Network As"
        saveFileDialog1.Filter = "netmap(*.dgm)|*.dgm"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.InitialDirectory = gstrpath & "\user_conf\"
        saveFileDialog1.Title = "Save Network as"
        Dim filename As String
        Dim ext As String
        If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            filename = saveFileDialog1.FileName()
            myStream = saveFileDialog1.OpenFile()

            filename = saveFileDialog1.FileName()

            If Not (myStream Is Nothing) Then
                ' Code to write the stream goes here.

                Using sw As New System.IO.StreamWriter(myStream)
                    ' Disposing the writer at End Using also closes myStream.
                    savenetmap(sw)
                End Using

            End If
        End If
        mnusave_file = True
    End Sub

    ''' <summary>
    ''' Saves the design with savenetmap, forcing a .dgm extension. Example: "net.txt" has extension
    ''' ".txt", which Replace turns into "net.dgm". mnusave_file is set whether or not the dialog
    ''' was confirmed.
    ''' </summary>
    Private Sub procto_saveconftofile()
        Dim myStream As Stream = Nothing
        Dim filename As String
        Dim ext As String
        Dim fileout As String = ""
        Dim sw As StreamWriter
        If picedit = False Then
            MsgBox("No Network has been designed to save", vbCritical)
            Exit Sub
        End If
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Title = "Save Network As"
        saveFileDialog1.Filter = "netmap(*.dgm)|*.dgm"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.InitialDirectory = gstrpath & "\user_conf\"
        saveFileDialog1.Title = "Save Network as"
        filename = ""

        If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            filename = saveFileDialog1.FileName()
            ext = Path.GetExtension(filename)
            If Not ext = ".dgm" Then
                fileout = filename.Replace(ext, ".dgm")
            Else
                fileout = filename
            End If

            ' StreamWriter creates the file or overwrites an existing one; the cursor is restored
            ' only after the confirmation box is closed.
            sw = New StreamWriter(fileout)
            savenetmap(sw)
            sw.Close()
            MsgBox("Configuration has been saved", MsgBoxStyle.OkOnly)
            Me.Cursor = Cursors.Default
        End If

        mnusave_file = True
    End Sub
    ''' <summary>
    ''' Splits a stored description at the first "#": "Core#Site A" puts "Core" in txtnetdes and
    ''' "Site A" in txtnetlabel. Without "#", both text boxes keep their current text.
    ''' </summary>
    Private Sub checkfornetlable(ByVal strds As String)
        Dim netlabelloc As Integer
        netlabelloc = InStr(strds, "#")
        If netlabelloc > 0 Then
            Me.txtnetdes.Text = Mid(strds, 1, netlabelloc - 1)
            Me.txtnetlabel.Text = Mid(strds, netlabelloc + 1)

        End If

    End Sub

    ''' <summary>
    ''' Places labels for both ends of connection Line1(line_num), indexed directly by line_num. The
    ''' label near device dev_num is measured from (x2, y2), and the label near prevdev_num from
    ''' (x1, y1). Each point is stored in ip.label_x/label_y, and the second one is drawn.
    ''' </summary>
    Private Sub draw_intname(ByVal interface_name As String, ByVal line_num As Integer, ByVal dev_num As Integer, ByVal prevdev_num As Integer)

        Dim tmp_name As String = ""
        Dim str_label As String = ""
        Dim arr_int() As String
        Dim str_ty As String = ""
        Dim str_num As String = ""

        ' First PART

        tmp_name = interface_name
        ' With no split here, "Serial0/1" abbreviates to "S1"; the value is recomputed at the
        ' second end before use.
        str_ty = Microsoft.VisualBasic.Left(tmp_name, 1)
        str_num = Microsoft.VisualBasic.Right(tmp_name, 1)
        str_ty = str_ty & str_num
        Dim x1, x2, y1, y2 As Integer
        x1 = Line1(line_num).X1
        x2 = Line1(line_num).X2
        y1 = Line1(line_num).Y1
        y2 = Line1(line_num).Y2

        Dim dx, dy As Integer
        dx = 0
        dy = 0
        If x1 > x2 Then
            dx = x1 - x2
        Else
            dx = x2 - x1
        End If


        If y1 > y2 Then
            dy = y1 - y2
        Else
            dy = y2 - y1
        End If
        ' Assigning the Double result of "/" to an Integer rounds to even: a 45-pixel width gives
        ' 22.5, stored as 22.
        dx = dx / 2
        dy = dy / 2

        ' Shrinks dx one pixel at a time until the point lies near device dev_num. Example: x1 >
        ' x2, x2 = 100, dx = 50 and device x = 100; dx drops to 39, since 139 < 140. The loop
        ' always ends because each step moves the tested value toward its bound.
        Do
            If x1 > x2 Then
                If x2 + dx < useddev(0, dev_num) + 40 Then
                    Exit Do
                End If

                dx = dx - 1
            Else

                If x2 - dx > useddev(0, dev_num) - 20 Then
                    Exit Do
                End If

                dx = dx - 1

            End If

        Loop
        Do
            If y1 > y2 Then
                If y2 + dy < useddev(1, dev_num) + 30 Then
                    Exit Do
                End If
                dy = dy - 1
            Else
                If y2 - dy > useddev(1, dev_num) - 20 Then
                    Exit Do
                End If
                dy = dy - 1
            End If

        Loop
        ' picnetwork's Left and Top are set to the computed point, which moves the picture box,
        ' and are read back as the label coordinates.
        If x1 > x2 Then
            Me.picnetwork.Left = x2 + dx
        Else
            Me.picnetwork.Left = x2 - dx
        End If

        If y1 > y2 Then
            Me.picnetwork.Top = y2 + dy
        Else
            Me.picnetwork.Top = y2 - dy

        End If

        Dim lbldx, lbldy As Integer
        lbldx = Me.picnetwork.Left
        lbldy = Me.picnetwork.Top
        Dim struiplabel As String = ""
        Dim str As String = ""
        Dim strarr() As String


        ' The filter is interface type and line only, so every ip row matching both is updated,
        ' whatever its host.
        Dim update_cmd As New OleDbCommand("UPDATE ip SET label_x = " & lbldx & " ,label_y = " & lbldy & " where interfacetype = ? and lineno = " & line_num, con)
        update_cmd.Parameters.AddWithValue("?", interface_name)
        update_cmd.ExecuteNonQuery()
        Dim command As OleDbCommand
        ' Read's result is not checked; if no row matches, reading column 6 throws. Column 6 then
        ' replaces interface_name for the second label and its update.
        command = New OleDbCommand("select * from ip where hostname = ?  and interfacetype = ? ", con)
        command.Parameters.AddWithValue("?", useddev(3, dev_num))
        command.Parameters.AddWithValue("?", interface_name)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        reader.Read()

        interface_name = reader(6)
        reader.Close()

        tmp_name = interface_name
        str_ty = ""
        str_num = ""
        str_ty = Microsoft.VisualBasic.Left(tmp_name, 1)
        str_num = Microsoft.VisualBasic.Right(tmp_name, 1)
        str_ty = str_ty & str_num

        dx = 0
        dy = 0
        If x1 > x2 Then
            dx = x1 - x2
        Else
            dx = x2 - x1
        End If


        If y1 > y2 Then
            dy = y1 - y2
        Else
            dy = y2 - y1
        End If
        dx = dx / 2
        dy = dy / 2

        ' Same narrowing as above, measured from the line's start (x1, y1) toward device
        ' prevdev_num.
        Do
            If x1 > x2 Then
                If x1 + dx < useddev(0, prevdev_num) + 40 Then
                    Exit Do
                End If

                dx = dx - 1
            Else

                If x1 - dx > useddev(0, prevdev_num) - 20 Then
                    Exit Do
                End If

                dx = dx - 1

            End If

        Loop
        Do
            If y1 > y2 Then
                If y1 + dy < useddev(1, prevdev_num) + 30 Then
                    Exit Do
                End If
                dy = dy - 1
            Else
                If y1 - dy > useddev(1, prevdev_num) - 20 Then
                    Exit Do
                End If
                dy = dy - 1

            End If
        Loop
        If x1 > x2 Then
            Me.picnetwork.Left = x1 + dx
        Else
            Me.picnetwork.Left = x1 - dx
        End If

        If y1 > y2 Then
            Me.picnetwork.Top = y1 + dy
        Else
            Me.picnetwork.Top = y1 - dy
        End If
        lbldx = Me.picnetwork.Left
        lbldy = Me.picnetwork.Top

        update_cmd = New OleDbCommand("UPDATE ip SET label_x = " & lbldx & " ,label_y = " & lbldy & " where interfacetype = ? and lineno = " & line_num, con)
        update_cmd.Parameters.AddWithValue("?", interface_name)
        update_cmd.ExecuteNonQuery()

        ' Only this second, start-side label is drawn here; the first end's position is just
        ' stored in the database.
        Call draw_interface_text(str_ty, lbldx, lbldy)
    End Sub
    ''' <summary>
    ''' Computes a label point near a moved line end at (new_x, new_y), on the side facing device
    ''' todev_num. The point is stored in sub_int_det for Frame Relay connections or in ip
    ''' otherwise. It is then appended to strint_text, and the picture is repainted.
    ''' </summary>
    Public Sub drawlbl_move(ByVal line_num As Integer, ByVal dev_num As Integer, ByVal todev_num As Integer, ByVal int_name As String, ByVal new_x As Integer, ByVal new_y As Integer, ByVal todev As String, ByVal toint As String)

        Dim tmp_name As String
        Dim arr_int() As String
        Dim str_ty As String = ""
        Dim str_num As String = ""
        Dim str_ch As String = ""
        Dim ptx, pty As Integer
        tmp_name = int_name
        Dim arr_unt() As String
        arr_int = Split(int_name, "/")
        Dim str_1 As String = ""
        Dim str_2 As String = ""
        Dim str_3 As String = ""
        Dim str_4 As String = ""
        If UBound(arr_int) > 0 Then
            str_ty = Microsoft.VisualBasic.Left(arr_int(0), 1)
            str_num = Microsoft.VisualBasic.Right(arr_int(0), 1)
            str_ty = str_ty & str_num
            tmp_name = arr_int(1)
        End If


        ' Same shortening as in move_drawint: "FastEthernet0/10" gives "F0/10".
        If Len(tmp_name) > 1 Then
            str_1 = Microsoft.VisualBasic.Left(tmp_name, 1)
            str_2 = Microsoft.VisualBasic.Right(tmp_name, 1)
            str_3 = Microsoft.VisualBasic.Left(str_2, 1)  'check if unit number is two digits
            If Not (Asc(str_3) >= Asc("1") And Asc(str_3) <= Asc("9")) Then
                str_2 = Microsoft.VisualBasic.Right(int_name, 1)
                'only one digit unit number
            End If


            str_4 = str_1 & str_2
        Else
            str_4 = tmp_name
        End If

        If Not str_ty = "" Then
            str_1 = str_ty & "/" & str_4
        Else
            str_1 = str_4
        End If


        Dim x1, x2, y1, y2 As Integer
        ' line_num is one-based here, so Line1(line_num - 1) is the line being moved.
        x1 = Line1(line_num - 1).X1
        x2 = Line1(line_num - 1).X2
        y1 = Line1(line_num - 1).Y1
        y2 = Line1(line_num - 1).Y2


        Dim dx, dy As Integer
        dx = 0
        dy = 0
        If x1 > x2 Then
            dx = x1 - x2
        Else
            dx = x2 - x1
        End If


        If y1 > y2 Then
            dy = y1 - y2
        Else
            dy = y2 - y1
        End If
        dx = dx / 2
        dy = dy / 2

        ' Each of these loops reduces to a cap on the offset: dx < 35 gives at most 34, dx < 45 at
        ' most 44, dy < 45 at most 44, and dy < 60 at most 59. Example: a 100-pixel-wide line
        ' gives dx = 50, which becomes 34 on the first branch.
        If new_x > useddev(0, todev_num) Then
            Do
                If new_x - dx > new_x - 35 Then
                    Exit Do
                End If
                dx = dx - 1
            Loop
        Else
            Do
                If new_x + dx < new_x + 45 Then
                    Exit Do
                End If
                dx = dx - 1

            Loop

        End If
        If new_y > useddev(1, todev_num) Then
            Do
                If new_y - dy > new_y - 45 Then
                    Exit Do
                End If

                dy = dy - 1
            Loop
        Else
            Do
                If new_x + dy < new_x + 60 Then
                    Exit Do
                End If

                dy = dy - 1
            Loop

        End If
        Dim lbldx, lbldy As Integer

        ' When the new point is right of the target device's x, the label goes left of it (new_x -
        ' dx); otherwise it goes right. The same rule applies vertically with y.
        If new_x > useddev(0, todev_num) Then
            ptx = new_x - dx

        Else
            ptx = new_x + dx

        End If
        lbldx = ptx

        If new_y > useddev(1, todev_num) Then
            pty = new_y - dy

        Else
            pty = new_y + dy

        End If
        lbldy = pty
        Dim str_name As String
        str_name = useddev(3, dev_num)
        Dim arr_ptx() As String
        Dim arr_pty() As String
        arr_ptx = Split(ptx, ",")
        If UBound(arr_ptx) > 0 Then
            ptx = arr_ptx(0)

        End If

        arr_pty = Split(pty, ",")
        If UBound(arr_pty) > 0 Then
            pty = arr_pty(0)

        End If

        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim subifkey As Integer
        ' Frame Relay links, chosen by seldev or frame_connection, store labels in sub_int_det.
        ' That row is keyed by the parent ip_index plus the far device and interface. Other links
        ' update the ip rows of this host on this line. When seldev is Nothing, frame_connection
        ' alone decides.
        If Not seldev Is Nothing Then
            If (seldev = "Frame Relay" Or frame_connection = True) Then
                command = New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
                command.Parameters.AddWithValue("?", str_name)
                command.Parameters.AddWithValue("?", int_name)
                reader = command.ExecuteReader()

                If reader.HasRows Then
                    reader.Read()
                    ' If no ip row matches, subifkey stays 0 and the update below filters on ref =
                    ' 0.
                    subifkey = CType(reader(0), Integer)
                End If
                reader.Close()

                Dim update_cmd As New OleDbCommand("UPDATE sub_int_det SET label_x = " & ptx & " ,label_y = " & pty & " where ref = " & subifkey & " and todevice = ? and tointerface = ?", con)
                update_cmd.Parameters.AddWithValue("?", todev)
                update_cmd.Parameters.AddWithValue("?", toint)
                update_cmd.ExecuteNonQuery()

            Else

                Dim update_cmd As New OleDbCommand("UPDATE ip SET label_x = " & ptx & " ,label_y = " & pty & " where hostname = ? and lineno = " & line_num, con)
                update_cmd.Parameters.AddWithValue("?", str_name)

                update_cmd.ExecuteNonQuery()
            End If

        Else
            If frame_connection = True Then
                command = New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
                command.Parameters.AddWithValue("?", str_name)
                command.Parameters.AddWithValue("?", int_name)
                reader = command.ExecuteReader()

                If reader.HasRows Then
                    reader.Read()
                    subifkey = CType(reader(0), Integer)
                End If
                reader.Close()
                Dim update_cmd As New OleDbCommand("UPDATE sub_int_det SET label_x = " & ptx & " ,label_y = " & pty & " where ref = " & subifkey & " and todevice = ? and tointerface = ?", con)
                update_cmd.Parameters.AddWithValue("?", todev)
                update_cmd.Parameters.AddWithValue("?", toint)
                update_cmd.ExecuteNonQuery()

            Else

                Dim update_cmd As New OleDbCommand("UPDATE ip SET label_x = " & ptx & " ,label_y = " & pty & " where hostname = ? and lineno = " & line_num, con)
                update_cmd.Parameters.AddWithValue("?", str_name)
                update_cmd.ExecuteNonQuery()
            End If
        End If

        ' The entry is written as "text#x#y", for example "S0/1#120#85". The array then grows by
        ' one so its last slot is always the empty one for the next entry. strint_text must
        ' already hold at least one element.
        strint_text(UBound(strint_text)) = str_1 & "#" & ptx & "#" & pty
        ReDim Preserve strint_text(UBound(strint_text) + 1)

        booldoinvoke = False
        Me.picnetwork.Invalidate()
        Me.picnetwork.Refresh()

    End Sub

    ''' <summary>
    ''' Draws a dragged bitmap directly on the target picture box at the event's X and Y, which
    ''' DragEventArgs gives in screen coordinates. Output from CreateGraphics is not kept, so the
    ''' next repaint removes it. If the data holds no bitmap, DrawImage throws on the null image.
    ''' </summary>
    Private Sub create_graphics(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim dropToThisPicBox As PictureBox = sender
        Dim newimg As Image
        newimg = CType(e.Data.GetData(DataFormats.Bitmap), Image)
        Dim tmppoint As New Point(e.X, e.Y)
        Dim newgraph As Graphics = dropToThisPicBox.CreateGraphics
        newgraph.DrawImage(newimg, tmppoint)
        newgraph.Dispose()


    End Sub
    ''' <summary>
    ''' Hit-tests the last mouse position against each device's 30x30 icon; the xpos and ypos
    ''' arguments are not read. On a hit, it lists the device's free interfaces in frminterfaces. If
    ''' the user picks one, it starts a new line from the mouse to the icon's right edge at
    ''' mid-height.
    ''' </summary>
    Private Sub condfor_selected_device_interface(ByVal xpos As Integer, ByVal ypos As Integer)

        Dim readerdata As OleDbDataReader
        Dim reader As OleDbDataReader
        Dim subifkey, ref1 As Integer
        Dim isintconnected As Boolean
        Dim x_pos As Integer
        Dim y_pos As Integer
        Dim i As Integer
        Dim loc_int As Integer
        Dim dny_pos As Integer
        Dim dnx_pos As Integer
        Dim command As OleDbCommand
        Dim frm As frminterfaces
        frm = New frminterfaces

        x_pos = localmouseposition.X
        y_pos = localmouseposition.Y


        For dny_pos = 0 To dv - 1
            ' Example: an icon at (200,150) is hit by a click at (215,160), and the line end
            ' becomes (230,165). Devices are tested from index 0, so where icons overlap the
            ' lowest index wins.
            If x_pos >= useddev(0, dny_pos) And x_pos <= useddev(0, dny_pos) + 30 And y_pos >= useddev(1, dny_pos) And y_pos <= useddev(1, dny_pos) + 30 Then

                ' Frame Relay maps to the Serial category, and both Fast and Gigabit Ethernet map
                ' to Ethernet, to match int_category values.
                int_cat = seldev
                If int_cat = "Frame Relay" Then
                    int_cat = "Serial"
                ElseIf int_cat = "Fast Ethernet" Then
                    int_cat = "Ethernet"
                ElseIf int_cat = "Gigabit Ethernet" Then
                    int_cat = "Ethernet"

                End If

                pre_dev_num = dny_pos
                x_pos = useddev(0, dny_pos) + 30
                y_pos = useddev(1, dny_pos) + 15
                condev = useddev(3, dny_pos)
                fromdevice = useddev(3, dny_pos)

                Dim command_1 As OleDbDataReader
                loc_int = 0
                ' Free means not connected, in the matching category and with todevice other than
                ' 'NA'; loc_int counts these rows.
                command = New OleDbCommand("select * from ip where hostname = ? and connected = false and int_category = ? and todevice <> 'NA' ", con)
                command.Parameters.AddWithValue("?", useddev(3, dny_pos))
                command.Parameters.AddWithValue("?", int_cat)
                readerdata = command.ExecuteReader()
                Do While readerdata.Read()
                    loc_int = loc_int + 1
                    Dim s As String
                    s = CType(readerdata(0), String)
                    frm.lstFreeInterfaces.Items.Add(readerdata(0))
                Loop
                readerdata.Close()
                isintconnected = False

                If (seldev = "Frame Relay") Then
                    Dim ref_int As Integer
                    ref_int = 0
                    ' Rows are ordered by ref so repeated parents appear together and ref_int
                    ' skips them. A parent is added only if its column 4 is False, but any
                    ' sub-interface row marks the device as having interfaces.
                    command = New OleDbCommand("SELECT [sub_int_det].ref FROM  ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].[hostname] = ?  order by ref ", con)
                    command.Parameters.AddWithValue("?", useddev(3, dny_pos))
                    readerdata = command.ExecuteReader()

                    Do While readerdata.Read()
                        isintconnected = True
                        If ref_int <> readerdata(0) Then
                            ref1 = readerdata(0)
                            command = New OleDbCommand("SELECT * FROM ip where ip_index = " & ref1, con)
                            reader = command.ExecuteReader()
                            reader.Read()
                            If Not CBool(reader(4)) Then
                                frm.lstFreeInterfaces.Items.Add(reader(0))

                            End If
                            reader.Close()
                            ref_int = ref1
                        End If
                    Loop
                    readerdata.Close()
                End If

                ' Cloud devices with nothing free return quietly. Other devices with nothing free
                ' get a message. Otherwise the picker is shown after a repaint.
                If loc_int = 0 And Not isintconnected And seldev = "Cloud" Then
                    Dim cloudiconfile As String = gstrpath & "\imgCloud.ico"
                    frm.Dispose()
                    Exit Sub
                ElseIf loc_int = 0 And Not isintconnected Then
                    MsgBox("There are no free interfaces for this device", vbCritical)
                    booldoinvoke = False
                    Me.picnetwork.Invalidate()
                    Me.picnetwork.Refresh()
                    frm.Dispose()

                    Exit Sub
                Else
                    booldoinvoke = False
                    Me.picnetwork.Invalidate()
                    Me.picnetwork.Refresh()

                    frm.ShowDialog()
                    ' concancel True after the dialog means the connection was cancelled; it is
                    ' reset here so the next attempt starts clear.
                    If concancel = True Then
                        booldoinvoke = False
                        Me.picnetwork.Invalidate()
                        Me.picnetwork.Refresh()

                        concancel = False
                        frm.Dispose()
                        Exit Sub
                    Else


                        booldoinvoke = False
                        Me.picnetwork.Invalidate()
                        Me.picnetwork.Refresh()
                        linex = localmouseposition.X
                        liney = localmouseposition.Y
                        ' create_linecontrol runs before Line1(ln) is assigned; ln then advances
                        ' to the next free slot, and conmove marks that a connection is being
                        ' dragged.
                        Call create_linecontrol()
                        Line1(ln).X1 = linex
                        Line1(ln).Y1 = liney

                        Line1(ln).X2 = x_pos
                        Line1(ln).Y2 = y_pos
                        ln = ln + 1
                        conmove = True
                        Exit For


                    End If

                End If
            End If
        Next
        ' Also reached when no device was hit, so the form is always disposed and the picture
        ' repainted.
        frm.Dispose()
        booldoinvoke = False
        Me.picnetwork.Invalidate()
        Me.picnetwork.Refresh()


    End Sub
End Class
