Imports System
Imports System.Data
Imports System.Data.OleDb 'USED TO CONNECT TO ACCESS DATABASE
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms



Imports Newtonsoft.Json                          'USE IN CHECKING JSON FORMAT
Imports Newtonsoft.Json.Schema                   'IN CHECKING JSON FORMAT
Imports System.Xml.Serialization                 '  PICKS IP ADDRESS FROM XML FORMAT
Imports System.Collections.Generic               'PICKS IP ADDRESS FROM XML FORMAT
'-----------------------------------------------


Partial Module modciscocp


    ''' <summary>
    ''' Lists the keywords that can follow at the sixth command word and records the row chosen
    ''' there. It reads the children of the rows already fixed in tblind(0) to tblind(4) whose
    ''' command starts with cmds(5), and builds a help text from them. It then either passes on to
    ''' checkinlevel7 or publishes the text through cmd_help, outputdisp and cont_help1. Each later
    ''' level repeats this with its indexes shifted by one.
    ''' </summary>
    Private Sub checkinlevel6()
        Dim tblcmdssel6 As OleDbCommand             'USED IN REFERRING TO CMDS6 TABLE
        Dim tblcmdsselrdr6 As OleDbDataReader       'USED IN READING DATA FROM CMD6 TABLE
        Dim sql6 As String                          'A STRING FOR WHERE CLAUSE OF SQL COMMAND
        Dim tblcmdsstr6 As String                   'A STRING FOR SELECT CLAUSE OF SQL COMMAND
        Dim strcommand6 As String                   'A STRING FOR POSSIBLE ANSWERS
        Dim strdesc6 As String                      'A STRING FOR CMD DESC IN TABLE
        Dim test As Boolean
        Dim exactcmd As String = ""
        ' The % lets LIKE accept any completion of the typed word, and an empty cmds(5) gives "%",
        ' which lists every child.
        sql6 = cmds(5) + "%"
        strcommand6 = "Possible completions"
        ' Each nested IN keeps only children of the rows picked at the earlier levels, and the
        ' innermost query ties the chain to the device in dev_used_ind, so tblind(0) to tblind(4)
        ' must already hold those rows' indexes. ORDER BY command keeps the help list alphabetical
        ' and fixes which row is read last.
        tblcmdssel6 = New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command ", con)
        tblcmdssel6.Parameters.AddWithValue("@cmd", sql6)
        tblcmdsselrdr6 = tblcmdssel6.ExecuteReader
        While tblcmdsselrdr6.Read()
            ' Column 1 holds the keyword and column 9 its help text, and a null text is shown as
            ' blank.
            strdesc6 = tblcmdsselrdr6(1)
            tblcmdsstr6 = IIf(IsDBNull(tblcmdsselrdr6(9)), "", tblcmdsselrdr6(9))
            ' Until an exact match is seen, every row overwrites test and tblind(5), so with no
            ' exact match they end as the last row in command order. This runs before the match
            ' test below, so the exact row's own values are the ones kept.
            If exactcmd = "" Then test = tblcmdsselrdr6(7) : tblind(5) = tblcmdsselrdr6(0)
            ' The comparison ignores case, so a typed "SHOW" matches the keyword "show" and
            ' freezes that row.
            If StrComp(strdesc6, cmds(5), CompareMethod.Text) = 0 Then exactcmd = strdesc6
            ' An "end_cmd" entry means the command may end here, and it is listed as "carriage
            ' return".
            If strdesc6 = "end_cmd" Then
                strdesc6 = "carriage return"
            End If
            ' Each line pads the keyword to 40 characters before its help text; "show", 4
            ' characters long, gets 36 spaces, so the texts line up.
            strcommand6 = strcommand6 + ControlChars.NewLine + strdesc6 + Space(40 - Len(strdesc6)) + tblcmdsstr6
        End While
        ' The reader is closed before checkinlevel7 opens its own on the same connection.
        tblcmdsselrdr6.Close()
        ' Column 7 True on the selected row, with cmdlevel of at least 5, sends help one level
        ' deeper, and this level's text is dropped. With no rows, test stays False and the help
        ' holds only the heading.
        If (test = True And cmdlevel >= 5) Then
            checkinlevel7()
            Exit Sub
        End If
        ' These three module-level values carry the help text back to the caller.
        outputdisp = True
        cmd_help = strcommand6
        cont_help1 = True
    End Sub
    ''' <summary>
    ''' Uses the same scheme one level deeper: the seventh word, cmds(6), is matched in
    ''' tblsublabcmds6 below the rows in tblind(0) to tblind(5), and the selected row goes into
    ''' tblind(6).
    ''' </summary>
    Private Sub checkinlevel7()
        Dim tblcmdssel7 As OleDbCommand
        Dim tblcmdsselrdr7 As OleDbDataReader
        Dim sql7 As String
        Dim tblcmdsstr7 As String
        Dim strcommand7 As String
        Dim strdesc7 As String
        Dim test7 As Boolean
        Dim exactcmd As String = ""
        sql7 = cmds(6) + "%"
        strcommand7 = "Possible completions"
        tblcmdssel7 = New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command ", con)
        tblcmdssel7.Parameters.AddWithValue("@cmd", sql7)
        tblcmdsselrdr7 = tblcmdssel7.ExecuteReader
        While tblcmdsselrdr7.Read()
            strdesc7 = tblcmdsselrdr7(1)
            tblcmdsstr7 = IIf(IsDBNull(tblcmdsselrdr7(9)), "", tblcmdsselrdr7(9))
            If exactcmd = "" Then test7 = tblcmdsselrdr7(7) : tblind(6) = tblcmdsselrdr7(0)
            If StrComp(strdesc7, cmds(6), CompareMethod.Text) = 0 Then exactcmd = strdesc7
            If strdesc7 = "end_cmd" Then
                strdesc7 = "carriage return"
            End If
            strcommand7 = strcommand7 + ControlChars.NewLine + strdesc7 + Space(40 - Len(strdesc7)) + tblcmdsstr7
        End While
        tblcmdsselrdr7.Close()
        ' Descends only when cmdlevel is at least 6.
        If (test7 = True And cmdlevel >= 6) Then
            checkinlevel8()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strcommand7
        cont_help1 = True
    End Sub

    ''' <summary>
    ''' Matches the eighth word, cmds(7), in tblsublabcmds7 under tblind(0) to tblind(6), fills
    ''' tblind(7), and descends when cmdlevel is at least 7.
    ''' </summary>
    Private Sub checkinlevel8()
        Dim tblcmdssel8 As OleDbCommand
        Dim tblcmdsselrdr8 As OleDbDataReader
        Dim sql8 As String
        Dim tblcmdsstr8 As String
        Dim strcommand8 As String
        Dim strdesc8 As String
        Dim test8 As Boolean
        Dim exactcmd As String = ""
        sql8 = cmds(7) + "%"
        strcommand8 = "Possible completions"
        tblcmdssel8 = New OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command ", con)
        tblcmdssel8.Parameters.AddWithValue("@cmd", sql8)
        tblcmdsselrdr8 = tblcmdssel8.ExecuteReader
        While tblcmdsselrdr8.Read()
            strdesc8 = tblcmdsselrdr8(1)
            tblcmdsstr8 = IIf(IsDBNull(tblcmdsselrdr8(9)), "", tblcmdsselrdr8(9))
            If exactcmd = "" Then test8 = tblcmdsselrdr8(7) : tblind(7) = tblcmdsselrdr8(0)
            If StrComp(strdesc8, cmds(7), CompareMethod.Text) = 0 Then exactcmd = strdesc8
            If strdesc8 = "end_cmd" Then
                strdesc8 = "carriage return"
            End If
            strcommand8 = strcommand8 + ControlChars.NewLine + strdesc8 + Space(40 - Len(strdesc8)) + tblcmdsstr8
        End While
        tblcmdsselrdr8.Close()
        If (test8 = True And cmdlevel >= 7) Then
            checkinlevel9()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strcommand8
        cont_help1 = True
    End Sub

    ''' <summary>
    ''' Matches the ninth word, cmds(8), in tblsublabcmds8 under tblind(0) to tblind(7), fills
    ''' tblind(8), and descends when cmdlevel is at least 8.
    ''' </summary>
    Private Sub checkinlevel9()
        Dim tblcmdssel9 As OleDbCommand
        Dim tblcmdsselrdr9 As OleDbDataReader
        Dim sql9 As String
        Dim tblcmdsstr9 As String
        Dim strcommand9 As String
        Dim strdesc9 As String
        Dim test9 As Boolean
        Dim exactcmd As String = ""
        sql9 = cmds(8) + "%"
        strcommand9 = "Possible completions"
        tblcmdssel9 = New OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command ", con)
        tblcmdssel9.Parameters.AddWithValue("@cmd", sql9)
        tblcmdsselrdr9 = tblcmdssel9.ExecuteReader
        While tblcmdsselrdr9.Read()
            strdesc9 = tblcmdsselrdr9(1)
            tblcmdsstr9 = IIf(IsDBNull(tblcmdsselrdr9(9)), "", tblcmdsselrdr9(9))
            If exactcmd = "" Then test9 = tblcmdsselrdr9(7) : tblind(8) = tblcmdsselrdr9(0)
            If StrComp(strdesc9, cmds(8), CompareMethod.Text) = 0 Then exactcmd = strdesc9
            If strdesc9 = "end_cmd" Then
                strdesc9 = "carriage return"
            End If
            strcommand9 = strcommand9 + ControlChars.NewLine + strdesc9 + Space(40 - Len(strdesc9)) + tblcmdsstr9
        End While
        tblcmdsselrdr9.Close()
        If (test9 = True And cmdlevel >= 8) Then
            checkinlevel10()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strcommand9
        cont_help1 = True
    End Sub

    ''' <summary>
    ''' At the deepest level, the tenth word, cmds(9), is matched in tblsublabcmds9 under tblind(0)
    ''' to tblind(8). It never descends and always publishes its help text.
    ''' </summary>
    Private Sub checkinlevel10()
        Dim tblcmdssel10 As OleDbCommand
        Dim tblcmdsselrdr10 As OleDbDataReader
        Dim sql10 As String
        Dim tblcmdsstr10 As String
        Dim strcommand10 As String
        Dim strdesc10 As String
        Dim test10 As Boolean
        sql10 = cmds(9) + "%"
        strcommand10 = "Possible completions"
        tblcmdssel10 = New OleDbCommand("SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like ? and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) order by tblsublabcmds9.command ", con)
        tblcmdssel10.Parameters.AddWithValue("@cmd", sql10)
        tblcmdsselrdr10 = tblcmdssel10.ExecuteReader
        While tblcmdsselrdr10.Read()
            strdesc10 = tblcmdsselrdr10(1)
            tblcmdsstr10 = IIf(IsDBNull(tblcmdsselrdr10(9)), "", tblcmdsselrdr10(9))
            test10 = tblcmdsselrdr10(7)
            ' With no exact-match test here, tblind(9) ends as the index of the last row in
            ' command order.
            tblind(9) = tblcmdsselrdr10(0)
            If strdesc10 = "end_cmd" Then
                strdesc10 = "carriage return"
            End If
            strcommand10 = strcommand10 + ControlChars.NewLine + strdesc10 + Space(40 - Len(strdesc10)) + tblcmdsstr10
        End While
        tblcmdsselrdr10.Close()
        outputdisp = True
        cmd_help = strcommand10
        cont_help1 = True
    End Sub

    ''' <summary>
    ''' Loads a saved network file into the database. The device and variable section is read first,
    ''' and the routing sections are handled from inside that call. The IPv6, DHCP and STP routines
    ''' run only after it returns.
    ''' </summary>
    Sub openfile(ByVal fname As String)


        insertdatato_devtblfromfile(fname)
        addinterfaceinfoto_ipv6table()

        add_dhcpinfo_totable()
        adddeviceinfo_tostptable()
    End Sub
    ''' <summary>
    ''' Reads the device section of the file. Each header line starts a device and inserts it into
    ''' the device table. Each following "field:value" line is written into the variables table
    ''' under that device's column, until a routing or OSPF marker line ends the section.
    ''' </summary>
    Private Sub insertdatato_devtblfromfile(ByVal fname As String)
        Dim linetoread As String = ""
        Dim linetwo As String = ""
        Dim devid As Integer
        Dim devcat As String = ""
        Dim colnum As Integer
        Dim conftfield As String = ""
        Dim conftvalue As String = ""
        ' Reset on every load, so afterwards it is True only if this file carries a startup-config
        ' value other than the listed message.
        blnfncopy = False
        ' A missing file returns without touching any table, and the routing readers are not
        ' called.
        If File.Exists(fname) = False Then
            Exit Sub
        End If                      ' IF FILE NOT EXISITING EXIT


        Dim filestr As New FileStream(fname, FileMode.Open, FileAccess.Read)
        ' objread is module-level, so the RIP reader called below carries on from the line where
        ' this loop stopped.
        objread = New StreamReader(filestr)
        Try
        Do While objread.Peek <> -1             'READ FILE IF NOT EMPY
            linetoread = objread.ReadLine
            linetoread = Trim(linetoread)       'READ ONE LINE FROM FILE
            ' Either marker ends the device section, and which one it was decides below whether a
            ' RIP section is read.
            If linetoread = "<routing information>" Or linetoread = "<ospf information>" Then
                Exit Do
            End If

            ' Only a "<" in the first position marks a device header line.
            colnum = InStr(linetoread, "<")
            InStr(linetoread, "[")


            'IF LINE START WITH < THEN IT IS A ROUTER NAME

            If colnum = 1 Then
                ' The first and last characters are dropped, so "<PC>" gives "PC".
                linetwo = Left(linetoread, Len(linetoread) - 1)
                linetwo = Right(linetwo, Len(linetwo) - 1)
                devid = 0
                devcat = ""
                ' The names listed here map to category 1, 2 or 3, keeping the name as devcat; any
                ' other name leaves devid 0 and devcat "UA".
                If linetwo = "2501" Or linetwo = "2503" Or linetwo = "2610" Or linetwo = "2620" Or linetwo = "2621" Or linetwo = "805" Or linetwo = "806" Or linetwo = "1710" Or linetwo = "1720" Or linetwo = "3620" Or linetwo = "3640" Or linetwo = "2610XM" Or linetwo = "2620XM" Or linetwo = "1905" Or linetwo = "1921" Or linetwo = "1941" Or linetwo = "2611XM" Or linetwo = "2621XM" Then
                    devid = 1
                    devcat = linetwo
                ElseIf linetwo = "2950" Or linetwo = "1912" Or linetwo = "2960-8TC-L" Or linetwo = "2960-24TT-L" Or linetwo = "2970G-24T" Or linetwo = "2960S-24PS-L" Then
                    devid = 2
                    devcat = linetwo
                ElseIf linetwo = "PC" Or linetwo = "Work Station" Then
                    devid = 3
                    devcat = linetwo
                End If
                ' The line straight after a header is taken as the device name, with its first and
                ' last characters dropped the same way. linetwo keeps this name for the
                ' configuration lines that follow.
                linetoread = objread.ReadLine
                linetoread = Trim(linetoread)
                linetwo = Left(linetoread, Len(linetoread) - 1)
                linetwo = Right(linetwo, Len(linetwo) - 1)
                If devcat = "" Then
                    devcat = "UA"
                End If

                ' devid is placed in the SQL text, while the category and name go in as
                ' parameters.
                Dim rdev_cmd As New OleDbCommand("INSERT INTO device (dev_index,Dev_cat,Device_Name) VALUES (" &
                devid & ",?, ?)", con)
                rdev_cmd.Parameters.AddWithValue("@cat", devcat)
                rdev_cmd.Parameters.AddWithValue("@name", linetwo)
                rdev_cmd.ExecuteNonQuery()
                ' Runs after the device row is inserted, using the same name that later
                ' configuration lines use as their column.
                addingcolumnto_routervariables_table(linetwo)
            Else
                ' The line is split at its first colon. For "hostname:R1", colnum is 9, the value
                ' is the 2 characters after it, "R1", and the field is the first colnum - 1
                ' characters, "hostname". A line without a colon leaves both as they were, so the
                ' branches below act on the previous pair.
                colnum = InStr(linetoread, ":")       'READ CONFIGURATION
                If colnum > 0 Then
                    conftvalue = Right(linetoread, Len(linetoread) - colnum)
                    conftfield = Left(linetoread, Len(linetoread) - (Len(linetoread) - (colnum - 1)))
                End If
                ' netpath only sets ndgmpath, and a qualifying startup-config only sets blnfncopy;
                ' neither is written to the variables table.
                If conftfield = "netpath" Then
                    ndgmpath = conftvalue
                ElseIf conftfield = "startup-config" And conftvalue <> "%% Non-volatile configuration memory is not present" Then
                    blnfncopy = True
                Else
                    ' UPDATE TABLE WITH THE NEW VALUE
                    Dim rvcmd As New OleDbCommand("UPDATE " & rvblestble & " SET " & linetwo & " = ? WHERE Config_Variable = ?", con)
                    ' Sets the column named after the current device to the value, on the row
                    ' whose Config_Variable equals the field.
                    rvcmd.Parameters.AddWithValue("@value", conftvalue)
                    rvcmd.Parameters.AddWithValue("@field", conftfield)
                    rvcmd.ExecuteNonQuery()
                End If
            End If
        Loop
        ' Stopping on the OSPF marker means no routing section came before it, so the RIP reader
        ' is skipped.
        If linetoread <> "<ospf information>" Then
            insertdatato_riptablefromfile(fname)
        End If
        ' These are called inside the Try, so objread is closed in Finally even if one of them
        ' fails.
        insertdatato_ospftablefromfile(fname)
        insertdatato_eigrptablefromfile(fname)

        Finally
        ' Closing the StreamReader also closes the FileStream under it.
        objread.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Reads the routing section from objread into riptbl. Lines with "&lt;" name a device, and
    ''' other lines each hold one field value in riptbl's column order. A row is inserted whenever
    ''' the next device line or the OSPF marker arrives. The device numbers and names seen here are
    ''' gathered in deviceinfoarr for insertdatatoroutdevtable.
    ''' </summary>
    Private Sub insertdatato_riptablefromfile(ByVal fname As String)
        Dim rdev_cmd As OleDbCommand
        Dim rdev_rdr As OleDbDataReader
        Dim fldstr As String = ""      'TO HOLD FIELD NAMES IN DB TABLE
        Dim fldname As String
        Dim fldstrvlaue As String = ""
        Dim fldstrtype() As String
        Dim loopind As Integer
        Dim fldnum As Integer
        Dim linetoread As String
        Dim linetwo As String = ""
        Dim conftvalue As String
        Dim conftfield As String = ""

        ' deviceinfoarr starts with one empty slot, and each entry fills the last slot and adds a
        ' new one, so the last slot is always empty.
        ReDim deviceinfoarr(0)

        'CREATE DATABASE COMMAND
        rdev_cmd = New OleDbCommand("select * from " & riptbl, con)
        rdev_rdr = rdev_cmd.ExecuteReader
        ' One row is read only to get the column names and types, and this column order is the
        ' order the file's values must follow.
        rdev_rdr.Read()      ' FOR TYPE AND FIELD

        fldnum = rdev_rdr.FieldCount
        fldnum = fldnum - 1
        ReDim fldstrtype(fldnum)
        For loopind = 0 To fldnum              'READING ALL FIELDS IN DB TABLE
            fldname = rdev_rdr.GetName(loopind)
            fldstr = fldstr + fldname + ","
            fldstrtype(loopind) = rdev_rdr.GetFieldType(loopind).ToString
        Next
        rdev_rdr.Close()
        ' Drops the trailing comma, so "a,b,c," becomes "a,b,c".
        fldstr = Left(fldstr, Len(fldstr) - 1)
        ' From here on, loopind counts values in the current row and picks the column type used to
        ' format each one.
        loopind = 0       ' USED TO DETERMINE WHAT DATA TYPE SHOULD BE INSERTED
        'READ LINE BY LINE
        Do While objread.Peek <> -1
            linetoread = objread.ReadLine
            linetoread = Trim(linetoread)
            ' The OSPF marker ends the section, and any pending row is inserted first.
            If linetoread = "<ospf information>" Then
                If Trim(linetwo) <> "" Then
                    ' Removes the comma left after the last value.
                    linetwo = Left(linetwo, Len(linetwo) - 1)
                    rdev_cmd = New OleDbCommand("insert into " & riptbl & "(" & fldstr & ") values(" & linetwo & ")", con)
                    rdev_cmd.ExecuteNonQuery()
                End If
                linetwo = ""
                loopind = 0
                Exit Do
            End If

            ' A "<" line first inserts the pending row, if there is one, then adds its stripped
            ' text to conftfield with a colon. Two header lines in a row, such as "<1>" then
            ' "<R1>", build "1:R1:".
            If InStr(linetoread, "<") > 0 Then

                If Trim(linetwo) <> "" Then
                    linetwo = Left(linetwo, Len(linetwo) - 1)
                    rdev_cmd = New OleDbCommand("insert into " & riptbl & "(" & fldstr & ") values(" & linetwo & ")", con)
                    rdev_cmd.ExecuteNonQuery()
                    linetwo = ""
                    loopind = 0

                    linetoread = Left(linetoread, Len(linetoread) - 1)
                    linetoread = Right(linetoread, Len(linetoread) - 1)
                    conftfield = conftfield + linetoread + ":"
                    linetwo = ""
                Else
                    linetoread = Left(linetoread, Len(linetoread) - 1)
                    linetoread = Right(linetoread, Len(linetoread) - 1)
                    conftfield = conftfield + linetoread + ":"
                End If

            Else
                ' The first value line after header lines stores the gathered header text without
                ' its last colon, for example "1:R1", in deviceinfoarr.
                If conftfield <> "" Then
                    conftfield = Left(conftfield, Len(conftfield) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = conftfield
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
                conftfield = ""          '  RESET
                linetoread = Trim(linetoread)

                ' configstr gets the column type for this position, and the formatted value is
                ' appended with a comma, ready for the VALUES list.
                conftvalue = configstr(linetoread, fldstrtype(loopind))
                linetwo = linetwo + conftvalue + ","
                loopind = loopind + 1

            End If
        Loop
        rdev_cmd.Dispose()
        ' Runs after the whole section is read, so deviceinfoarr holds every device header seen.
        insertdatatoroutdevtable()
        insertnexthopipinfotoritable()
    End Sub


    ''' <summary>
    ''' For each "number:name" entry in deviceinfoarr, adds the device to rdevtble, frdevtble,
    ''' int_device and the table named by tbl_nat_dev, unless rdevtble already has that dev_no. A
    ''' device listed twice therefore gets one row in each table.
    ''' </summary>
    Private Sub insertdatatoroutdevtable()
        Dim inddevtmp() As String
        Dim blnrow As Boolean
        Dim rtdevchk_cmd As OleDbCommand
        Dim rtdevchk_rdr As OleDbDataReader
        Dim loopind As Integer
        Dim devno As Integer = 0
        Dim devname As String = ""

        ' Stops one short of UBound because the last slot is always empty.
        For loopind = 0 To UBound(deviceinfoarr) - 1

            inddevtmp = Split(deviceinfoarr(loopind), ":")
            ' An entry with no colon keeps devno and devname from the previous entry. The Integer
            ' assignment converts the text before the colon, so "1:R1" gives devno 1 and devname
            ' "R1".
            If UBound(inddevtmp) > 0 Then
                devno = inddevtmp(0)
                devname = inddevtmp(1)
            End If

            rtdevchk_cmd = New OleDbCommand("select * from " & rdevtble & " where dev_no = " & devno, con)
            rtdevchk_rdr = rtdevchk_cmd.ExecuteReader
            ' Only rdevtble is checked, and the four inserts happen together, so the other three
            ' tables follow rdevtble.
            blnrow = rtdevchk_rdr.HasRows
            If blnrow = False Then
                rtdevchk_rdr.Read()
                Dim rtdev_cmd As New OleDbCommand("INSERT INTO " & rdevtble & " (dev_no,dev_name) VALUES (" & devno & ",?)", con)
                rtdev_cmd.Parameters.AddWithValue("@name", devname)
                rtdev_cmd.ExecuteNonQuery()

                Dim rtdev_cmdfr As New OleDbCommand("INSERT INTO " & frdevtble & " (dev_no,dev_name) VALUES (" & devno & ",?)", con)
                rtdev_cmdfr.Parameters.AddWithValue("@name", devname)
                rtdev_cmdfr.ExecuteNonQuery()

                ' int_device gets the device number in int_index rather than in dev_no.
                Dim rtdev_cmdip As New OleDbCommand("INSERT INTO int_device (int_index,dev_name) VALUES (" & devno & ",?)", con)
                rtdev_cmdip.Parameters.AddWithValue("@name", devname)
                rtdev_cmdip.ExecuteNonQuery()
                Dim rtdev_cmdnat As New OleDbCommand("INSERT INTO " & tbl_nat_dev & " (dev_no,dev_name) VALUES (" & devno & ",?)", con)
                rtdev_cmdnat.Parameters.AddWithValue("@name", devname)
                rtdev_cmdnat.ExecuteNonQuery()
            End If
            rtdevchk_rdr.Close()
        Next


    End Sub


End Module
