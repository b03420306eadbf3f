' Keeps the design form's database tables and window state in step with the drawing, across load,
' port creation and close. On load it resets the shared counters and flags, empties every working
' table, fills the device tree and restores the window. portsadd_ip writes one ip row per port of
' the switch model named in ipassign_dev, numbering rows on from fetch_maxindex, then records a
' MAC address for the host. On a user close it saves window settings and may prompt to save;
' savenetmap then writes a .dgm file from the joined device/interface rows, sub-interfaces, line
' endpoints, counters, description and connectors, and pgmexit empties the tables. All queries run
' on the shared connection con.
Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.OleDb
Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Set ipadd of Ethernet interfaces begining with FastEthernet0/1 for seleted switch
    ''' </summary>
    Private Sub portsadd_ip(ByVal host_name As String)
        ' Each branch inserts ports in a fixed order, giving them consecutive ip_index values.
        ' Ports get 'NA' address and mask, and a final link row gets 'NA' todevice/tointerface.
        ' Example for "2950" when the highest index is 40: FastEthernet0/1..0/12 get 41..52 and
        ' FastEthernet1 gets 53. A model matching no branch adds no port rows but still gets a MAC
        ' row.
        Dim z As String = ""
        Dim strres As String
        Dim ji As Integer
        Dim dvnme As String
        ' Model strings are compared exactly and are the same labels listed under the Switches
        ' node in adding_imageto_treeview.
        If ipassign_dev = "2950" Then

            ' ji starts at the current highest index and is incremented before each insert, so the
            ' first new row is max+1.
            ji = fetch_maxindex()
            For i As Integer = 1 To 12
                dvnme = "FastEthernet0/" & i
                ji = ji + 1

                ' Only the host name is bound as a parameter; OleDb binds "?" placeholders by
                ' position, so one AddWithValue fills the single placeholder.
                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            ' Re-reading the maximum after the loop returns the last port's index, so the link row
            ' follows it (52 then 53 in the 2950 example).
            ji = fetch_maxindex()
            ji = ji + 1

            ' This row fills todevice/tointerface instead of ipadd/maskadd, and in this branch
            ' int_category is 'Ethernet' where the other switch branches store 'FastEthernet'.
            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('FastEthernet1',?,'NA','NA', 'Ethernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()
        ElseIf ipassign_dev = "2970G-24T" Then

            ji = fetch_maxindex()
            For i As Integer = 1 To 24
                dvnme = "FastEthernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            ' Gigabit names are stored with a space, "Gigabit Ethernet0/n". For this model, 24
            ' fast plus 2 gigabit ports take max+1..max+26 and FastEthernet1 takes max+27.
            For i As Integer = 1 To 2
                dvnme = "Gigabit Ethernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            ji = fetch_maxindex()
            ji = ji + 1

            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('FastEthernet1',?,'NA','NA', 'FastEthernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()

        ElseIf ipassign_dev = "2960-24TT-L" Then

            ji = fetch_maxindex()
            For i As Integer = 1 To 24
                dvnme = "FastEthernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            For i As Integer = 1 To 2
                dvnme = "Gigabit Ethernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            ji = fetch_maxindex()
            ji = ji + 1

            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('FastEthernet1',?,'NA','NA', 'FastEthernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()

        ElseIf ipassign_dev = "2960-8TC-L" Then

            ji = fetch_maxindex()
            For i As Integer = 1 To 8
                dvnme = "FastEthernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next


            ' For this model the maximum is re-read before the single gigabit port and again
            ' before FastEthernet1. Example from 0: ports 1..8, gigabit 9, link row 10.
            ji = fetch_maxindex()
            ji = ji + 1


            Dim cmd3x = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & "Gigabit Ethernet0/1" & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
            cmd3x.Parameters.AddWithValue("?", host_name)
            cmd3x.ExecuteNonQuery()
            ji = fetch_maxindex()
            ji = ji + 1

            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('FastEthernet1',?,'NA','NA', 'FastEthernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()
        ElseIf ipassign_dev = "1912" Then
            ' Ports here are named "Ethernet0/n" rather than FastEthernet. Example from 0:
            ' Ethernet0/1..12 get 1..12, FastEthernet0/26 gets 13, FastEthernet0/27 gets 14 and
            ' the Ethernet0 link row gets 15.
            ji = fetch_maxindex()
            For i As Integer = 1 To 12
                dvnme = "Ethernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next

            ji = fetch_maxindex()
            ji = ji + 1
            Dim cmd5 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & "FastEthernet0/26" & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
            cmd5.Parameters.AddWithValue("?", host_name)
            cmd5.ExecuteNonQuery()
            ' After this point ji is only incremented, with no re-read, so 0/27 and Ethernet0
            ' follow 0/26 directly.
            ji = ji + 1
            Dim cmd6 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & "FastEthernet0/27" & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
            cmd6.Parameters.AddWithValue("?", host_name)
            cmd6.ExecuteNonQuery()
            ji = ji + 1
            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('Ethernet0',?,'NA','NA', 'Ethernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()

        ElseIf ipassign_dev = "2960S-24PS-L" Then
            ji = fetch_maxindex()
            For i As Integer = 1 To 24
                dvnme = "FastEthernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            ' This model gets four gigabit ports, so 24+4 ports take max+1..max+28 before the link
            ' row.
            For i As Integer = 1 To 4
                dvnme = "Gigabit Ethernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next

            ji = fetch_maxindex()
            ji = ji + 1

            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('FastEthernet1',?,'NA','NA', 'FastEthernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()
        ElseIf ipassign_dev = "3550" Then
            ji = fetch_maxindex()
            For i As Integer = 1 To 24
                dvnme = "FastEthernet0/" & i
                ji = ji + 1

                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            For i As Integer = 1 To 2
                dvnme = "Gigabit Ethernet0/" & i
                ji = ji + 1
                Dim cmd3 = New OleDbCommand("INSERT INTO ip (interfacetype,ipadd,maskadd,hostname,int_category,ip_index) VALUES ('" & dvnme & "','NA','NA',?, 'Ethernet'," & ji & ")", con)
                cmd3.Parameters.AddWithValue("?", host_name)
                cmd3.ExecuteNonQuery()
            Next
            ji = fetch_maxindex()
            ji = ji + 1
            Dim cmd4 = New OleDbCommand("INSERT INTO ip (interfacetype,hostname,todevice,tointerface,int_category,ip_index) VALUES ('FastEthernet1',?,'NA','NA', 'FastEthernet'," & ji & ")", con)
            cmd4.Parameters.AddWithValue("?", host_name)
            cmd4.ExecuteNonQuery()
        End If
        ' The MAC text is the fixed prefix followed by whatever CreateMacAddr returns. It is
        ' stored for the host after any branch, including an unmatched model.
        z = "00A0.c914."
        strres = CreateMacAddr()
        z = z & strres
        Dim cmd5x = New OleDbCommand("insert into switch_macaddr(mac_addr,dev_name) values('" & z & "',?)", con)
        cmd5x.Parameters.AddWithValue("?", host_name)
        cmd5x.ExecuteNonQuery()
    End Sub

    'Fetch maxindex from IP table index field
    Private Function fetch_maxindex() As Integer
        ' Returns the highest non-zero ip_index, or 0 when there is none. On an exception the
        ' message is shown and res keeps its default of 0, so callers would start numbering again
        ' from 1.
        Dim res As Integer
        Dim ores As OleDbDataReader
        Try
            ' Rows with ip_index 0 are excluded. Example: indexes 0, 5 and 9 give 9.
            Dim comm12 = New OleDbCommand("select max(ip_index) from ip where ip_index<>0", con)
            ores = comm12.ExecuteReader()

            If ores.HasRows = True Then
                ores.Read()
                ' MAX over no rows still yields one row holding NULL, so HasRows is true and the
                ' IsDBNull test is what turns an empty table into 0.
                res = IIf(IsDBNull(ores(0)), 0, ores(0))
            Else
                res = 0
            End If
            ores.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return res
    End Function
    Private Sub frmdesmain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Window settings are saved for every close reason. The save prompt and table cleanup run
        ' only when the user closes the form.
        Dim res As Integer
        Me.Cursor = Cursors.WaitCursor
        saveform_settings()
        If e.CloseReason = CloseReason.UserClosing Then
            ' The prompt appears only when the drawing was edited (picedit), not saved through the
            ' menu (mnusave_file) and no cancel click was recorded (blncancelclk).
            If picedit And Not mnusave_file Then
                If Not blncancelclk Then
                    ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, which is the Yes/No/Cancel
                    ' button set, matching the vbYes/vbNo/vbCancel tests below.
                    res = MsgBox("Do you want to save the network", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "Save the Network?")

                    ' Yes: proctoquitwith_saving shows the save dialog and then empties the
                    ' tables. netwdes.txt is then deleted and the form disposed.
                    If res = vbYes Then
                        proctoquitwith_saving()
                        checkfor_netdefileexists()
                        Me.Cursor = Cursors.Default
                        Me.Dispose()
                        e.Cancel = False
                    ElseIf res = vbNo Then
                        pgmexit()
                        checkfor_netdefileexists()
                        Me.Cursor = Cursors.Default
                        Me.Dispose()
                        e.Cancel = False
                    ElseIf res = vbCancel Then
                        e.Cancel = True
                        Me.Cursor = Cursors.Default
                    End If
                ElseIf blncancelclk Then
                    pgmexit()
                    checkfor_netdefileexists()
                    Me.Cursor = Cursors.Default
                    Me.Dispose()
                    e.Cancel = False
                End If
            Else
                ' With no unsaved edits only netwdes.txt is removed; pgmexit is not called on this
                ' path.
                checkfor_netdefileexists()
                Me.Dispose()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    'Check for netwdes.txt and if yes deletre it
    Private Sub checkfor_netdefileexists()
        ' Deletes gstrpath\labs\netwdes.txt; the Exists check makes a missing file a no-op.
        Dim mpath As String

        mpath = gstrpath & "\labs" & "\netwdes.txt"
        If File.Exists(mpath) Then
            File.Delete(mpath)
        End If
    End Sub

    'To proc to quit desings studio after saving
    Private Sub proctoquitwith_saving()
        Dim fs As System.IO.Stream
        Dim savenetwork As System.Windows.Forms.SaveFileDialog
        savenetwork = New System.Windows.Forms.SaveFileDialog

        savenetwork.Filter = "netmap(*.dgm)|*.dgm"
        savenetwork.FilterIndex = 1
        savenetwork.InitialDirectory = gstrpath & "\user_conf\"


        savenetwork.Title = "Save Network as"

        If savenetwork.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fs = savenetwork.OpenFile()

            Dim mfn As String
            mfn = savenetwork.FileName

            If (fs IsNot Nothing) Then
                ' Disposing the StreamWriter at End Using flushes it and closes the underlying
                ' file stream.
                Using swpath As New StreamWriter(fs)
                    savenetmap(swpath)
                End Using
            End If
        End If
        pgmexit()
    End Sub

    'Saving netmap
    Private Sub savenetmap(sw As StreamWriter)
        ' Sections are written in this fixed order: device blocks with no leading tag, then
        ' sub-interfaces, line endpoints, <deviceindex>, <description> and <connectors>.
        save_devcatdet(sw)
        add_subinterface_table_entries(sw)
        add_linestartandend_details(sw)
        sw.WriteLine("<deviceindex>")
        ' The counters r, s and p are written one per line, in that order.
        sw.WriteLine(r)
        sw.WriteLine(s)
        sw.WriteLine(p)
        sw.WriteLine("<description>")
        ' A non-empty label is appended after '#'. Example: "Lab1" and "Core" give "Lab1#Core"; an
        ' empty label gives just "Lab1".
        If Not txtnetlabel.Text = "" Then
            sw.WriteLine(txtnetdes.Text & "#" & txtnetlabel.Text)
        Else
            sw.WriteLine(txtnetdes.Text)
        End If

        sw.WriteLine("<connectors>")
        ' Each of the ln lines in Line1 writes five lines: X1, X2, Y1, Y2 and then the colour's
        ' text form (Color.ToString, for example "Color [Red]").
        For i As Integer = 0 To ln - 1
            sw.WriteLine(Line1(i).X1)
            sw.WriteLine(Line1(i).X2)
            sw.WriteLine(Line1(i).Y1)
            sw.WriteLine(Line1(i).Y2)

            sw.WriteLine(CObj(Line1(i).BorderColor))
        Next
    End Sub

    'Add line start and end point information
    Private Sub add_linestartandend_details(ByVal sw As StreamWriter)
        ' Every column of each linestart_endx row goes on its own line, and "EOR" closes the row.
        ' The tag text is written as it stands.
        sw.WriteLine("<line_startendpoint_inforamtion>")
        Dim chkcmd As OleDbCommand
        chkcmd = New OleDbCommand("SELECT * FROM linestart_endx ", con)
        Dim orc As OleDbDataReader
        orc = chkcmd.ExecuteReader
        While (orc.Read())
            For col As Integer = 0 To orc.FieldCount - 1
                Dim dvcat As String
                dvcat = ""
                dvcat = orc(col)
                sw.WriteLine(dvcat)
            Next
            sw.WriteLine("EOR")
        End While
        orc.Close()
    End Sub
    'Add subinterface information to netwdes.txt
    Private Sub add_subinterface_table_entries(ByVal sw As StreamWriter)
        Dim chkcmd As OleDbCommand
        ' Rows use the same layout of one column per line closed by "EOR". Database nulls become
        ' empty lines.
        sw.WriteLine("<sub_int_inforamtion>")

        chkcmd = New OleDbCommand("SELECT * FROM sub_int_det ", con)
        Dim orc As OleDbDataReader
        orc = chkcmd.ExecuteReader
        While (orc.Read())
            For col As Integer = 0 To orc.FieldCount - 1
                Dim dvcat As String
                dvcat = ""
                dvcat = IIf(IsDBNull(orc(col)), "", orc(col))

                ' An empty interfacetype is written as "UA", so that column is never blank in the
                ' file.
                If (orc.GetName(col) = "interfacetype") And (dvcat = "") Then
                    dvcat = "UA"
                End If
                sw.WriteLine(dvcat)
            Next
            sw.WriteLine("EOR")
        End While
        orc.Close()
    End Sub

    'Save category wise deice information
    Private Sub save_devcatdet(ByVal sw As StreamWriter)
        ' Writes rows from the devicetemplate/devicenames/ip join. Column 0 (device) becomes a
        ' "<...>" header, column 1 (hostname) a "[...]" header followed by xpos (13) and ypos
        ' (14). Each row then writes columns 2 to 12, from interfacetype through ip_index, as 11
        ' lines.
        Dim chkcmd As OleDbCommand
        chkcmd = New OleDbCommand("SELECT devicetemplate.device, devicenames.hostname, ip.interfacetype, ip.ipadd, ip.maskadd,ip.connected,ip.todevice,ip.tointerface,ip.lineno,ip.int_category,ip.label_x,ip.label_y,ip.ip_index, devicenames.xpos,devicenames.ypos FROM (devicetemplate INNER JOIN devicenames ON devicetemplate.device_index = devicenames.ref) INNER JOIN ip ON devicenames.hostname = ip.hostname", con)
        Dim orc As OleDbDataReader
        Dim devcatty_old As String
        Dim devcaty As String
        Dim devicetemp_old As String
        Dim devicety As String

        orc = chkcmd.ExecuteReader
        Dim dvcat As String
        ' The first read only emits the opening headers and coordinates. The reader is closed and
        ' the same query re-run, so that first row's interface lines are written in the loop under
        ' headers already present.
        orc.Read()
        devcatty_old = orc(0)
        devcaty = "<" & devcatty_old & ">"
        devicetemp_old = orc(1)
        devicety = "[" & devicetemp_old & "]"
        sw.WriteLine(devcaty)
        sw.WriteLine(devicety)
        sw.WriteLine(orc(13)) 'xpos
        sw.WriteLine(orc(14)) 'ypos
        orc.Close()


        chkcmd = New OleDbCommand("SELECT devicetemplate.device, devicenames.hostname, ip.interfacetype, ip.ipadd, ip.maskadd,ip.connected,ip.todevice,ip.tointerface,ip.lineno,ip.int_category,ip.label_x,ip.label_y,ip.ip_index, devicenames.xpos,devicenames.ypos FROM (devicetemplate INNER JOIN devicenames ON devicetemplate.device_index = devicenames.ref) INNER JOIN ip ON devicenames.hostname = ip.hostname", con)
        orc = chkcmd.ExecuteReader

        While (orc.Read())
            ' A new header is written whenever the device or host differs from the previous row,
            ' so grouping follows the order the join returns rows.
            If devcatty_old = orc(0) Then
                If devicetemp_old = orc(1) Then
                    For col As Integer = 2 To 12
                        ' todevice (6) and tointerface (7) are written only when connected (5) is
                        ' True; otherwise an empty line keeps each row at 11 lines.
                        If col = 6 Or col = 7 Then
                            If orc(5) = True Then
                                dvcat = orc(col)
                                sw.WriteLine(dvcat)
                            Else
                                dvcat = ""
                                sw.WriteLine(dvcat)
                            End If
                        Else

                            dvcat = orc(col)
                            sw.WriteLine(dvcat)

                        End If
                    Next

                Else
                    ' Same device but a new host: a new [host] header with its coordinates, then
                    ' the interface lines.
                    devicetemp_old = orc(1)
                    devicety = "[" & devicetemp_old & "]"
                    sw.WriteLine(devicety)
                    sw.WriteLine(orc(13)) 'xpos
                    sw.WriteLine(orc(14)) 'ypos
                    For col As Integer = 2 To 12
                        If col = 6 Or col = 7 Then
                            If orc(5) = True Then
                                dvcat = orc(col)
                                sw.WriteLine(dvcat)
                            Else
                                dvcat = ""
                                sw.WriteLine(dvcat)
                            End If
                        Else

                            dvcat = orc(col)
                            sw.WriteLine(dvcat)
                        End If
                    Next
                End If
            Else
                ' New device value: both headers are written again, then the coordinates and
                ' interface lines.
                devcatty_old = orc(0)
                devcaty = "<" & devcatty_old & ">"
                devicetemp_old = orc(1)
                devicety = "[" & devicetemp_old & "]"
                sw.WriteLine(devcaty)
                sw.WriteLine(devicety)
                sw.WriteLine(orc(13)) 'xpos
                sw.WriteLine(orc(14)) 'ypos
                For col As Integer = 2 To 12
                    If col = 6 Or col = 7 Then
                        If orc(5) = True Then
                            dvcat = orc(col)
                            sw.WriteLine(dvcat)
                        Else
                            dvcat = ""
                            sw.WriteLine(dvcat)
                        End If
                    Else

                        dvcat = orc(col)
                        sw.WriteLine(dvcat)
                    End If
                Next
            End If


        End While
        orc.Close()

    End Sub
    'delete all the entries from database
    Private Sub pgmexit()


        ' Empties devicenames, ip, sub_int_det and linestart_endx. Unlike delete_tableentries, it
        ' leaves switch_macaddr as it is.
        Dim devcon4 As New System.Data.OleDb.OleDbCommand("delete * from devicenames", con)
        devcon4.ExecuteNonQuery()

        Dim devcon0 As New System.Data.OleDb.OleDbCommand("delete * from ip", con)
        devcon0.ExecuteNonQuery()
        Dim devcon1 As New System.Data.OleDb.OleDbCommand("delete * from sub_int_det", con)
        devcon1.ExecuteNonQuery()
        Dim devcon3 As New System.Data.OleDb.OleDbCommand("delete * from linestart_endx", con)
        devcon3.ExecuteNonQuery()

    End Sub

    'Delete all the entries from different database
    Private Sub delete_tableentries()


        ' Empties all five working tables, switch_macaddr included. It runs at form load.
        Dim devcon4 As New System.Data.OleDb.OleDbCommand("delete * from devicenames", con)
        devcon4.ExecuteNonQuery()

        Dim devcon0 As New System.Data.OleDb.OleDbCommand("delete * from ip", con)
        devcon0.ExecuteNonQuery()
        Dim devcon1 As New System.Data.OleDb.OleDbCommand("delete * from sub_int_det", con)
        devcon1.ExecuteNonQuery()
        Dim devcon2 As New System.Data.OleDb.OleDbCommand("delete * from switch_macaddr", con)
        devcon2.ExecuteNonQuery()
        Dim devcon3 As New System.Data.OleDb.OleDbCommand("delete * from linestart_endx", con)
        devcon3.ExecuteNonQuery()

    End Sub
    'Save the form setting
    Private Sub saveform_settings()

        ' Settings go to the "CCNADSim" application under section "frmdesmain". When maximized
        ' only Max=2 is written, so the stored position and size stay those of the last
        ' normal-state close. A minimized form writes nothing.
        If Me.WindowState = FormWindowState.Maximized Then

            SaveSetting("CCNADSim", "frmdesmain", "Max", 2)

        ElseIf Me.WindowState = FormWindowState.Normal Then

            ' A normal window stores its bounds and Max=0.
            SaveSetting("CCNADSim", "frmdesmain", "Left", Me.Left)
            SaveSetting("CCNADSim", "frmdesmain", "Top", Me.Top)
            SaveSetting("CCNADSim", "frmdesmain", "Width", Me.Width)
            SaveSetting("CCNADSim", "frmdesmain", "Height", Me.Height)
            SaveSetting("CCNADSim", "frmdesmain", "Max", 0)
        End If

    End Sub
    Private Sub frmdesmain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        ' Flags and counters are reset before anything else, because the methods below and the
        ' drawing code read them.
        booldoinvoke = True
        blncancelclk = False
        endcon = False
        picedit = False
        init_txtclk = False
        init_txtclk1 = False
        r = 0
        ' Starting from empty tables means fetch_maxindex returns 0, so the first switch port gets
        ' ip_index 1.
        delete_tableentries()
        dv = 0
        s = 0
        p = 0
        rec = 0
        ln = 0

        ' With dv at 0, useddev becomes a 5-by-1 array (0..4, 0..0).
        ReDim useddev(4, dv)
        nodeclick = False
        adding_imageto_treeview()
        procto_restoreformsettings()
        mnusave_file = False

        ' Line1 starts with a single slot while ln is 0, so savenetmap writes no connectors.
        ReDim Line1(0)
        picnetwork.AllowDrop = True
        ReDim strint_text(0)
        seldevcat = ""
        lblnetworkdes.Visible = False
        picdevmodel.Visible = False

        ' Row 2 of the layout is collapsed to a fixed height of 0.
        TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
        TableLayoutPanel1.RowStyles(2).Height = 0
    End Sub


    Private Sub adding_picboxcontrol()

    End Sub
    'Adding different images to treeview
    Private Sub adding_imageto_treeview()

        ' Icon order sets the image indexes: 0 router, 1 switch, 2 PC, 3 serial. Each category
        ' node and its children use the matching index. Image.FromFile throws if an icon file is
        ' missing.
        Dim myImageList As New ImageList
        myImageList.Images.Add(Image.FromFile(localpath(gstrpath & "\router.ico")))
        myImageList.Images.Add(Image.FromFile(localpath(gstrpath & "\switch.ico")))
        myImageList.Images.Add(Image.FromFile(localpath(gstrpath & "\Pc04.ico")))
        myImageList.Images.Add(Image.FromFile(localpath(gstrpath & "\serial.ico")))
        treDevices.ImageList = myImageList
        treDevices.ImageIndex = 0
        treDevices.SelectedImageIndex = 0

        Dim trenode, mn1, mn2, mn3 As TreeNode

        trenode = New TreeNode("Routers")
        trenode.ImageIndex = 0
        trenode.SelectedImageIndex = 0

        treDevices.Nodes.Add(trenode)

        ' Child nodes use the category's image index as their key, so keys repeat within a
        ' category and the model is in the node text.
        trenode.Nodes.Add("0", "805", 0, 0)

        trenode.Nodes.Add("0", "806", 0, 0)

        trenode.Nodes.Add("0", "1710", 0, 0)

        trenode.Nodes.Add("0", "1720", 0, 0)

        trenode.Nodes.Add("0", "1905", 0, 0)


        trenode.Nodes.Add("0", "1921", 0, 0)


        trenode.Nodes.Add("0", "1941", 0, 0)

        trenode.Nodes.Add("0", "2501", 0, 0)

        trenode.Nodes.Add("0", "2503", 0, 0)


        trenode.Nodes.Add("0", "2610XM", 0, 0)


        trenode.Nodes.Add("0", "2611XM", 0, 0)


        trenode.Nodes.Add("0", "2620XM", 0, 0)


        trenode.Nodes.Add("0", "2621XM", 0, 0)


        trenode.Nodes.Add("0", "3620", 0, 0)


        trenode.Nodes.Add("0", "3640", 0, 0)

        ' These switch labels are the same strings portsadd_ip compares against ipassign_dev.
        mn1 = New TreeNode("Switches")
        mn1.ImageIndex = 1
        mn1.SelectedImageIndex = 1
        treDevices.Nodes.Add(mn1)
        mn1.Nodes.Add("1", "1912", 1, 1)

        mn1.Nodes.Add("1", "2950", 1, 1)
        mn1.Nodes.Add("1", "2960-8TC-L", 1, 1)

        mn1.Nodes.Add("1", "2960-24TT-L", 1, 1)
        mn1.Nodes.Add("1", "2970G-24T", 1, 1)
        mn1.Nodes.Add("1", "2960S-24PS-L", 1, 1)
        mn1.Nodes.Add("1", "3550", 1, 1)

        mn2 = New TreeNode("Other devices")
        mn2.ImageIndex = 2
        mn2.SelectedImageIndex = 2
        treDevices.Nodes.Add(mn2)
        mn2.Nodes.Add("2", "PC", 2, 2)

        mn3 = New TreeNode("Connectors")
        mn3.ImageIndex = 3
        mn3.SelectedImageIndex = 3
        treDevices.Nodes.Add(mn3)
        mn3.Nodes.Add("3", "Serial", 3, 3)
        mn3.Nodes.Add("3", "Ethernet", 3, 3)
        mn3.Nodes.Add("3", "IsdnBri", 3, 3)
        mn3.Nodes.Add("3", "Frame Relay", 3, 3)
        mn3.Nodes.Add("3", "Fast Ethernet", 3, 3)
        mn3.Nodes.Add("3", "Gigabit Ethernet", 3, 3)

    End Sub


End Class
