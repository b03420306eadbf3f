' Handles the device tree and the opening and exporting of network designs for the main design
' form. A left-click on a device node picks its drag icon and starts a drag with that icon's
' bitmap, and GiveFeedback shows the same icon as the drag cursor. Export first checks picedit and
' procto_savelabtitandlabdes, then writes each configuration section through one StreamWriter in a
' fixed order and saves the diagram. Opening a .dgm file clears the existing connector lines,
' reloads data from the file and repaints. Repainting rebuilds strint_text, the interface label
' list, from the ip and sub_int_det tables.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks
Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Cached drag cursor built from the icon file at strico; dragfeedcursorpath records which file
    ''' it came from, so a new cursor is built only when strico changes.
    ''' </summary>
    Private dragfeedcursor As Cursor
    Private dragfeedcursorpath As String

    ''' <summary>
    ''' Reads window placement saved under "CCNADSim"/"frmdesmain"; each missing value comes back as
    ''' "".
    ''' </summary>
    Private Sub procto_restoreformsettings()
        'gets the values stored in registry, if exists
        Dim cLeft As String = GetSetting("CCNADSim", "frmdesmain", "Left", "")
        Dim cTop As String = GetSetting("CCNADSim", "frmdesmain", "Top", "")
        Dim cWidth As String = GetSetting("CCNADSim", "frmdesmain", "Width", "")
        Dim cHeight As String = GetSetting("CCNADSim", "frmdesmain", "Height", "")
        Dim cMax As String = GetSetting("CCNADSim", "frmdesmain", "Max", "")

        ' Nothing is restored unless Max was saved: 2 maximizes, 1 keeps the default state, and
        ' any other number applies the saved bounds when at least one of them is non-empty.
        If cMax <> "" Then
            If CDbl(cMax) = 2 Then
                ' form is maximized
                Me.WindowState = FormWindowState.Maximized
            ElseIf CDbl(cMax) = 1 Then
                ' form is in normal state
            ElseIf Not (cLeft = "" And cTop = "" And cWidth = "" And cHeight = "") Then
                ' set form position and size:
                Me.Left = CInt(cLeft)
                Me.Top = CInt(cTop)
                Me.Width = CInt(cWidth)
                Me.Height = CInt(cHeight)
            End If
        End If
    End Sub
    ''' <summary>
    ''' nodeclick becomes True only after a node expands; collapsing, or the start of an expand,
    ''' clears it.
    ''' </summary>
    Private Sub treDevices_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treDevices.AfterCollapse

        nodeclick = False
    End Sub

    Private Sub treDevices_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treDevices.AfterExpand

        nodeclick = True
    End Sub

    Private Sub treDevices_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treDevices.BeforeExpand

        nodeclick = False
    End Sub

    ''' <summary>
    ''' Replaces the system drag cursors with the icon of the device being dragged.
    ''' </summary>
    Private Sub treDevices_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles treDevices.GiveFeedback
        Try
            e.UseDefaultCursors = False
            ' The old cursor is disposed before it is replaced, so its handle is not kept when the
            ' icon changes.
            If dragfeedcursor Is Nothing OrElse dragfeedcursorpath <> strico Then
                If dragfeedcursor IsNot Nothing Then dragfeedcursor.Dispose()
                dragfeedcursor = Nothing
                dragfeedcursor = New Cursor(strico)
                dragfeedcursorpath = strico
            End If
            If (e.Effect And DragDropEffects.Move) = DragDropEffects.Move Then
                Cursor.Current = dragfeedcursor
            Else
                Cursor.Current = dragfeedcursor
            End If
        Catch ex As Exception
            ' Any failure here, such as an icon file that cannot be loaded as a cursor, shows only
            ' a generic message.
            MessageBox.Show("Give feed back error")
        End Try
    End Sub
    ''' <summary>
    ''' Only the left button acts: the node under the pointer is selected, and a drag starts from
    ''' it.
    ''' </summary>
    Private Sub treDevices_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treDevices.MouseDown
        Dim tree As TreeView = CType(sender, TreeView)
        Dim bm As Bitmap
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                Dim nd As TreeNode
                nd = tree.GetNodeAt(e.X, e.Y)
                tree.SelectedNode = nd
                ' Clicking empty space or a top-level category node clears seldev and starts no
                ' drag.
                If tree.SelectedNode Is Nothing Then
                    seldev = ""
                    Exit Sub
                End If
                If tree.SelectedNode.Parent Is Nothing Then
                    seldev = ""
                    Exit Sub
                End If
                ' The node text is the device model name, and it is kept in both seldev and
                ' seldevcat.
                seldev = tree.SelectedNode.Text
                seldevcat = seldev
                ' Router models, the seven switch models, PC and the link types each map to an
                ' icon; a name that matches none leaves strico at its previous value, so the last
                ' icon is reused.
                If seldev = "2501" Or seldev = "2503" Or seldev = "2610" Or seldev = "2620" Or seldev = "805" Or seldev = "806" _
                Or seldev = "1710" Or seldev = "1720" Or seldev = "2621" Or seldev = "3620" Or seldev = "3640" Or seldev = "2610XM" _
                Or seldev = "2620XM" Or seldev = "1905" _
                 Or seldev = "1921" _
                 Or seldev = "1941" _
                 Or seldev = "2611XM" _
                Or seldev = "2621XM" Then
                    strico = gstrpath & "\router.ico"
                ElseIf (seldev = "2950") Or (seldev = "1912") Or (seldev = "2960-24TT-L") Or (seldev = "2960-8TC-L") Or (seldev = "2970G-24T") Or (seldev = "2960S-24PS-L") Or (seldev = "3550") Then
                    strico = gstrpath & "\switch.ico"
                ElseIf seldev = "PC" Then
                    strico = gstrpath & "\Pc04.ico"
                ElseIf seldev = "Serial" Or seldev = "Ethernet" Or seldev = "IsdnBri" Or seldev = "Frame Relay" Or seldev = "Fast Ethernet" Or seldev = "Gigabit Ethernet" Then
                    strico = gstrpath & "\serial.ico"
                End If

                ' The icon's bitmap is the drag payload with the Copy effect; DoDragDrop returns
                ' only when the drag ends, so the bitmap is disposed after the drop.
                bm = New Bitmap(localpath(strico))
                tree.DoDragDrop(bm, DragDropEffects.Copy)
                bm.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The seven switch models (the same list that gets switch.ico) open the switch statistics
    ''' dialog, and any other value of ipassign_dev opens the device dialog; both are modal.
    ''' </summary>
    Private Sub showdevprop()
        Dim frmdevstats As frmdevicestats
        Dim frmswdevstats As frmSwdevicestats
        If ipassign_dev <> "2950" And ipassign_dev <> "1912" And ipassign_dev <> "2960-24TT-L" And ipassign_dev <> "2960-8TC-L" And ipassign_dev <> "2970G-24T" And ipassign_dev <> "2960S-24PS-L" And ipassign_dev <> "3550" Then
            frmdevstats = New frmdevicestats
            frmdevstats.ShowDialog()
        Else
            frmswdevstats = New frmSwdevicestats
            frmswdevstats.ShowDialog()
        End If
    End Sub
    Private Sub cmdopenconffile_Click(sender As Object, e As EventArgs) Handles cmdopenconffile.Click
        procto_openconf()
    End Sub
    Private Sub mnuopenconfig_Click(sender As Object, e As EventArgs) Handles mnuopenconfig.Click
        procto_openconf()
    End Sub
    ''' <summary>
    ''' The export button uses procto_exportconf, which also hides the device image and forces the
    ''' .exp extension.
    ''' </summary>
    Private Sub cmdexpfile_Click(sender As Object, e As EventArgs) Handles cmdexpconf.Click
        procto_exportconf()
    End Sub
    ''' <summary>
    ''' Collapses the third row of TableLayoutPanel1 to zero absolute height so the model image
    ''' takes no space, then forces picnetwork to repaint at once.
    ''' </summary>
    Private Sub hide_devicemodel_image()
        lblnetworkdes.Visible = False
        picdevmodel.Visible = False
        TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
        TableLayoutPanel1.RowStyles(2).Height = 0
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub
    ''' <summary>
    ''' Export variant that writes through the stream returned by the dialog's OpenFile, so the name
    ''' is used exactly as chosen.
    ''' </summary>
    Private Sub procto_exportconf1()

        Dim savefdia As SaveFileDialog = New SaveFileDialog
        Dim myStream As Stream = Nothing
        Dim strpath As String
        ' picedit must be True; otherwise there is no design and nothing is written.
        If picedit = False Then
            MsgBox("No Network has been designed to export", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' If procto_savelabtitandlabdes returns False, the export stops before any dialog is
        ' shown.
        If procto_savelabtitandlabdes() = False Then
            Exit Sub
        End If

        savefdia.Title = "Export As"
        savefdia.Filter = "export (*.exp)|*.exp"
        savefdia.FilterIndex = 1
        savefdia.InitialDirectory = gstrpath & "\user_conf\"

        If savefdia.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            myStream = savefdia.OpenFile
            strpath = savefdia.FileName


            ' The ip and subinterface tables are updated before any section is written.
            procto_insertdata_toconfiptable()
            save_subintdettotbl()

            If (Not (myStream Is Nothing)) Then
                ' Code to write the stream goes here.

                Using objsw As StreamWriter = New StreamWriter(myStream)
                    ' The call order sets the order of sections in the file; the Using block
                    ' closes the stream before the diagram is saved.
                    savedevinfo_tofile(objsw)
                    saveripinfo_tofile(objsw)
                    saveospfinfo_tofile(objsw)
                    saveeigrpinfo_tofile(objsw)
                    save_netdestofile(objsw)
                    savebgptbl_tofile(objsw)
                    saveswitchmacadd_tofile(objsw)
                    savedevcoord_tofile(objsw)
                    savedevconntype_tofile(objsw)
                    savesubintinfo_tofile(objsw)
                End Using

                savethenetdgm(strpath)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Hides the device image, checks the same conditions as procto_exportconf1, then writes the
    ''' file with a name that always ends in .exp.
    ''' </summary>
    Private Sub procto_exportconf()
        Dim savefdia As SaveFileDialog = New SaveFileDialog

        Dim strpath As String
        Dim objstw As StreamWriter
        hide_devicemodel_image()
        If picedit = False Then
            MsgBox("No Network has been designed to export", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Exit Sub
        End If

        If procto_savelabtitandlabdes() = False Then
            Exit Sub
        End If

        savefdia.Title = "Export As"
        savefdia.Filter = "export (*.exp)|*.exp"
        savefdia.FilterIndex = 1
        savefdia.InitialDirectory = gstrpath & "\user_conf\"
        Dim strfname As String
        If savefdia.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strpath = savefdia.FileName

            procto_insertdata_toconfiptable()
            save_subintdettotbl()

            ' A different extension is swapped for .exp, so "lab1.txt" becomes "lab1.exp"; the
            ' diagram call still gets the name as chosen.
            Dim ext As String = Path.GetExtension(strpath)
            If ext <> ".exp" Then
                strfname = strpath.Replace(ext, ".exp")
            Else
                strfname = strpath
            End If
            objstw = New StreamWriter(strfname)


            savedevinfo_tofile(objstw)
            saveripinfo_tofile(objstw)
            saveospfinfo_tofile(objstw)
            saveeigrpinfo_tofile(objstw)
            save_netdestofile(objstw)
            savebgptbl_tofile(objstw)
            saveswitchmacadd_tofile(objstw)
            savedevcoord_tofile(objstw)
            savedevconntype_tofile(objstw)
            savesubintinfo_tofile(objstw)
            savethenetdgm(strpath)
            objstw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the wait cursor for the whole load; if the dialog is cancelled, strnetfilenm stays ""
    ''' and only the cursor is restored.
    ''' </summary>
    Private Sub procto_openconf()
        Me.Cursor = Cursors.WaitCursor
        Dim opendia As OpenFileDialog = New OpenFileDialog
        Dim strnetfilenm As String = ""

        opendia.Filter = "netmap(*.dgm)|*.dgm"
        opendia.InitialDirectory = gstrpath & "\user_conf\"
        opendia.Title = "Open Network File"
        If opendia.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strnetfilenm = opendia.FileName

        End If

        If strnetfilenm <> "" Then
            ' Resets useddev to a 5 by 1 array before the new design is read.
            ReDim useddev(4, 0)
            init_txtclk = True
            init_txtclk1 = True
            picedit = True
            pgmexit()
            picnetwork.Image = Nothing

            ' Each of the ln existing connector lines is removed from ShapeCon, hidden and
            ' unnamed, so lines from the previous design do not stay on screen.
            For i As Integer = 0 To ln - 1
                ShapeCon.Shapes.Remove(Line1(i))
                Line1(i).Visible = False
                Line1(i).Name = ""
            Next

            ' Netmap, subinterfaces and line end points are loaded from the same file before
            ' paintpic redraws.
            opennetmap(strnetfilenm)
            subint_infofromfile(strnetfilenm)
            line_startendx_fromfile(strnetfilenm)
            picnetwork.Image = Nothing
            paintpic(strnetfilenm)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' With pic_refresh False, the connector count and Line1 are reset, so connectors are rebuilt
    ''' from scratch.
    ''' </summary>
    Private Sub paintpic(Optional ByVal strfname As String = "")
        If pic_refresh = False Then
            ln = 0
            ReDim Line1(0)
        End If

        procto_paintconnectors(strfname)

        ' Interfaces must load first, because procto_loadinterfaces resets strint_text and
        ' procto_loadsubinterfaces appends to it.
        procto_loadinterfaces()
        procto_loadsubinterfaces()

    End Sub
    ''' <summary>
    ''' For each subinterface joined to its ip row through ref, builds a short label and appends
    ''' "label#x#y" to strint_text.
    ''' </summary>
    Private Sub procto_loadsubinterfaces()
        Dim strint As String
        Dim com20 As OleDbCommand
        Dim readdet20 As OleDbDataReader
        com20 = New OleDbCommand("SELECT [ip].[interfacetype],[sub_int_det].[label_x],[sub_int_det].[label_y] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref]", con)
        readdet20 = com20.ExecuteReader

        While readdet20.Read
            Dim strfirsttow, strdum, stro, rstro, rrstro, strnum, strt1, strt2, strfinal As String
            Dim labx, laby As Integer


            strint = readdet20(0)
            labx = readdet20(1)
            laby = readdet20(2)

            strdum = strint

            ' With a slash, the first and last characters of the first part form the prefix:
            ' "Serial0/1" gives "S0" and "1", and so "S0/1".
            Dim strpart() As String = Split(strint, "/")
            strfirsttow = ""

            If UBound(strpart) > 0 Then
                strfirsttow = Strings.Left(strpart(0), 1)
                rstro = Strings.Right(strpart(0), 1)
                strfirsttow = strfirsttow + rstro
                strdum = strpart(1)
            End If

            ' A longer part keeps its first and last characters; when the last is not a digit 1 to
            ' 9, the last character of the full name is used instead, so "Ethernet0" gives "E0".
            If Len(strdum) > 1 Then
                strt1 = Strings.Left(strdum, 1)
                strt2 = Strings.Right(strdum, 1)
                stro = Strings.Left(strt2, 1)
                If Not (Asc(stro) >= 49 And Asc(stro) <= 57) Then
                    strt2 = Strings.Right(strint, 1)
                End If
                strfinal = strt1 + strt2
            Else
                strfinal = strdum
            End If

            If strfirsttow <> "" Then
                strt1 = strfirsttow & "/" & strfinal
            Else
                strt1 = strfinal
            End If
            ' The entry fills the last slot and the array then grows by one, so strint_text always
            ' ends with one empty slot.
            strint_text(UBound(strint_text)) = strt1 & "#" & labx & "#" & laby
            ReDim Preserve strint_text(UBound(strint_text) + 1)


        End While

        readdet20.Close()

        ' Clears pic_refresh so the next paintpic resets the connectors again, then forces a
        ' repaint.
        pic_refresh = False
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub
    ''' <summary>
    ''' Starts strint_text again with one slot and adds a label for each connected interface.
    ''' </summary>
    Private Sub procto_loadinterfaces()
        Dim strint As String
        Dim com20 As OleDbCommand
        Dim readdet20 As OleDbDataReader

        ReDim strint_text(0)
        com20 = New OleDbCommand("SELECT interfacetype,label_x,label_y from ip where connected = true", con)
        readdet20 = com20.ExecuteReader

        While readdet20.Read
            ' Rows whose label_x is 0 are skipped and get no label.
            If readdet20(1) <> 0 Then

                Dim strfirsttow, strdum, stro, rstro, rrstro, strnum, strt1, strt2, strfinal As String
                Dim labx, laby As Integer


                strint = readdet20(0)
                labx = readdet20(1)
                laby = readdet20(2)

                strdum = strint

                Dim strpart() As String = Split(strint, "/")
                strfirsttow = ""

                If UBound(strpart) > 0 Then
                    strfirsttow = Strings.Left(strpart(0), 1)
                    rstro = Strings.Right(strpart(0), 1)
                    strfirsttow = strfirsttow + rstro
                    strdum = strpart(1)
                End If

                If Len(strdum) > 1 Then
                    strt1 = Strings.Left(strdum, 1)
                    strt2 = Strings.Right(strdum, 1)
                    stro = Strings.Left(strt2, 1)
                    If Not (Asc(stro) >= 49 And Asc(stro) <= 57) Then
                        strt2 = Strings.Right(strint, 1)
                    End If
                    strfinal = strt1 + strt2
                Else
                    strfinal = strdum
                End If

                If strfirsttow <> "" Then
                    strt1 = strfirsttow & "/" & strfinal
                Else
                    strt1 = strfinal
                End If
                strint_text(UBound(strint_text)) = strt1 & "#" & labx & "#" & laby
                ReDim Preserve strint_text(UBound(strint_text) + 1)

            End If
        End While

        readdet20.Close()
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub


End Class
