Imports System.Data.OleDb
Imports System.IO
Imports AxAcroPDFLib
Imports System.Drawing.Printing

Partial Public Class frmciscocp
    Inherits Form


    ''' <summary>
    ''' Rebuilds the IPV_Info table from the saved file, starting after the "IPV6-Information" line
    ''' and stopping at "DHCP-Information". Each plain line holds one field value, in the table's
    ''' column order, and a line beginning with "EOR" closes one record. The other section loaders
    ''' below repeat the same steps of scanning, reading the schema, deleting and inserting per
    ''' record, each with its own start and stop marker.
    ''' </summary>
    Private Sub IPv6info_fromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        ' A missing file leaves the table untouched, so nothing is deleted or inserted.
        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        ' The Finally closes the StreamReader, which also closes its FileStream, even when a query
        ' or value conversion throws.
        Try

        ' Skips forward to the section's start marker. If the marker is absent the reader ends at
        ' end of file, so the record loop reads nothing, yet the table is still emptied.
        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "IPV6-Information") Then
                Exit Do
            End If
        Loop
        ' The reader is opened only to learn the column names and their .NET types. dr.Read() may
        ' return False on an empty table, but FieldCount, GetName and GetFieldType come from the
        ' schema either way.
        Dim cmd As OleDbCommand = New OleDbCommand("select * from IPV_Info", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            ' Builds the column list for the INSERT. For example, columns A, B and C give
            ' "A,B,C,", and the Left call after the loop trims that to "A,B,C".
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            ' filestrarr holds each column's type name, such as "System.String", at the same index
            ' as the column, so value line n of a record is formatted by the type of column n.
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()
        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        ' Existing rows are removed before the file's records are added, so the table ends up
        ' holding only this section's records.
        Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from IPV_Info", con)
        cmd1.ExecuteNonQuery()
        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "DHCP-Information") Then
                Exit Do
            Else
                ' "EOR" counts only at position 1. InStr returns 0 when the text is absent and a
                ' larger position when it appears mid-line, and neither case ends a record.
                If (InStr(strline, "EOR") = 1) Then
                    ' Drops the comma left after the last value, then inserts the row with its
                    ' values in the same order as the column list. Resetting filerec and intcnt
                    ' makes the next value line start a new record at column 0.
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into IPv_Info(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    ' configstr turns the raw line into the text placed in the VALUES list, chosen
                    ' by the column's type name. Its result is spliced into the SQL as it stands,
                    ' so it must already be a valid literal for that column.
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1
                End If
            End If
        Loop

        Finally
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same loading steps as the IPv6 loader, for dhcp_info_tbl, reading from
    ''' "DHCP-Information" up to "&lt;bgp information&gt;".
    ''' </summary>
    Private Sub DHCPinfo_fromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String


        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "DHCP-Information") Then
                Exit Do
            End If
        Loop
        Dim cmd As OleDbCommand = New OleDbCommand("select * from dhcp_info_tbl", con)
        ' Runs the SELECT once with ExecuteNonQuery and discards any result, then opens the reader
        ' that supplies the schema.
        cmd.ExecuteNonQuery()
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()

        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from dhcp_info_tbl", con)
        cmd1.ExecuteNonQuery()
        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            ' The stop marker is the next section's start line, which bgpinfo_fromfile scans for
            ' again from the top of the file.
            If (strline = "<bgp information>") Then
                Exit Do
            Else

                If (InStr(strline, "EOR") = 1) Then
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into dhcp_info_tbl(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1
                End If
            End If

        Loop

        Finally
            sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the BGP section, from "&lt;bgp information&gt;" to "BGPneg-Information", into the
    ''' table named by bgpiptbl and records device names in the table named by bgpdevtbl. Records
    ''' here are separated by device-number lines such as "&lt;12&gt;" rather than by "EOR". Neither
    ''' table is emptied first, so rows are added to what is already there.
    ''' </summary>
    Private Sub bgpinfo_fromfile(fname As String)
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String

        Dim BGPInfoStr As String = ""
        Dim BGPStr As String
        Dim DevRec As String = ""
        Dim dr As OleDbDataReader
        Dim strDevno As String = ""

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "<bgp information>") Then
                Exit Do
            End If
        Loop
        DevRec = ""
        Dim tmpstr As String = ""
        Dim tmpstr1 As String
        ' The table names come from bgpiptbl and bgpdevtbl rather than literals, so both must hold
        ' plain table names when this runs.
        Dim cmd As OleDbCommand = New OleDbCommand("select * from " & bgpiptbl & " ", con)

        dr = cmd.ExecuteReader()
        'read one row to get column names and column counts
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            tmpstr1 = ""
            tmpstr1 = dr.GetName(intcnt) + ","
            tmpstr = tmpstr + tmpstr1
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()
        tmpstr = Strings.Left(tmpstr, Len(tmpstr) - 1)
        intcnt = 0
        While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            ' Reaching the next section marker flushes the record still being built. If the file
            ' ends without this marker, that last record is never inserted.
            If strline = "BGPneg-Information" And Trim(BGPInfoStr) <> "" Then
                BGPInfoStr = Strings.Left(BGPInfoStr, Len(BGPInfoStr) - 1)
                Dim cmd2 As OleDbCommand = New OleDbCommand("insert into " & bgpiptbl & "(" & tmpstr & ") values(" & BGPInfoStr & ")", con)
                cmd2.ExecuteNonQuery()
                BGPInfoStr = ""
                intcnt = 0
                Exit While
            ElseIf strline = "BGPneg-Information" Then
                Exit While
            Else
                ' InStr gives 0 or a position, and Or combines those integers bitwise, so the
                ' result is 0 only when the line contains none of "<R", "<PC", "<SW", "<WS" or
                ' "<2950". Such lines are device numbers or field values, while lines with any of
                ' those prefixes are device names, handled in the Else branch.
                If (InStr(strline, "<R") Or InStr(strline, "<PC") Or InStr(strline, "<SW") Or InStr(strline, "<WS") Or InStr(strline, "<2950")) = 0 Then
                    ' Any other line containing "<" is taken as a device-number tag and starts a
                    ' new record, after any pending record is inserted.
                    If InStr(strline, "<") > 0 Then
                        If Trim(BGPInfoStr) <> "" Then
                            BGPInfoStr = Strings.Left(BGPInfoStr, Len(BGPInfoStr) - 1)
                            Dim cmd2 As OleDbCommand = New OleDbCommand("insert into " & bgpiptbl & "(" & tmpstr & ") values(" & BGPInfoStr & ")", con)
                            cmd2.ExecuteNonQuery()
                            intcnt = 0
                            ' Mid from position 2 with length Len-2 removes the first and last
                            ' characters, so "<12>" gives "12". The comma added here is stripped
                            ' again on the next lines, leaving DevRec = "12".
                            strDevno = Mid(strline, 2, Len(strline) - 2) + ","
                            DevRec = strDevno
                            DevRec = Strings.Left(DevRec, Len(DevRec) - 1)
                            BGPInfoStr = ""
                        Else

                            strDevno = Mid(strline, 2, Len(strline) - 2) + ","
                            DevRec = strDevno
                            DevRec = Strings.Left(DevRec, Len(DevRec) - 1)
                        End If

                    Else
                        ' Plain lines are field values for the current record, formatted by the
                        ' type of column intcnt, just as in the EOR-based loaders.
                        BGPStr = configstr(strline, filestrarr(intcnt))
                        BGPInfoStr = BGPInfoStr + BGPStr + ","
                        intcnt = intcnt + 1

                    End If
                Else

                    ' Looks up the device number from the most recent tag line. DevRec is spliced
                    ' unquoted into the WHERE clause, so dev_no is compared as a number.
                    Dim cmd1 As OleDbCommand = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & DevRec & " ", con)
                    dr = cmd1.ExecuteReader()
                    ' Strips the first and last characters, so "<R1>" becomes "R1", which is the
                    ' name stored as dev_name.
                    strline = Strings.Left(strline, Len(strline) - 1)
                    strline = Strings.Right(strline, Len(strline) - 1)
                    strDevno = strDevno + "'" & strline & "'"
                    ' A name is inserted only when no row exists for this dev_no, so a repeated
                    ' device-name line for the same number adds nothing.
                    If (dr.HasRows = False) Then

                        dr.Read()
                        ' The name goes in through a positional "?" parameter, so quotes in it
                        ' need no escaping, while dev_no is placed directly in the SQL text.
                        Dim cmd2 As OleDbCommand = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & DevRec & ", ?)", con)
                        cmd2.Parameters.AddWithValue("?", strline)
                        cmd2.ExecuteNonQuery()
                        strDevno = ""

                    End If
                    dr.Close()

                End If
            End If
        End While

        Finally
            ' The device lookup can leave dr open if its insert throws, so dr is closed here
            ' before the file reader.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same EOR-based loading for bgp_negtbl, reading from "BGPneg-Information" to
    ''' "route_redist_information", and empties the table first.
    ''' </summary>
    Private Sub bgpneginfo_fromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "BGPneg-Information") Then
                Exit Do
            End If
        Loop
        Dim cmd As OleDbCommand = New OleDbCommand("select * from bgp_negtbl", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()

        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from bgp_negtbl", con)
        cmd1.ExecuteNonQuery()
        While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "route_redist_information") Then
                Exit While
            Else

                If (InStr(strline, "EOR") = 1) Then
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into bgp_negtbl(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1

                End If
            End If
        End While

        Finally
            sr.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Uses the same EOR-based loading for redist_tbl, reading from "route_redist_information" to
    ''' "device_coordinates", and empties the table first.
    ''' </summary>
    Private Sub routeredistinfo_fromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "route_redist_information") Then
                Exit Do
            End If
        Loop
        Dim cmd As OleDbCommand = New OleDbCommand("select * from redist_tbl", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()
        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from redist_tbl", con)
        cmd1.ExecuteNonQuery()
        While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "device_coordinates") Then
                Exit While
            Else
                If (InStr(strline, "EOR") = 1) Then
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into redist_tbl(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1
                End If
            End If
        End While

        Finally
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads device coordinate records into devicenames, from "device_coordinates" to
    ''' "eigrp_asnum", using the EOR-based pattern. It then sets gblnopenexp from whether
    ''' devicenames has any rows.
    ''' </summary>
    Private Sub devcoordinates_fromconfigfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        ' Unlike the other loaders this does not return early on a missing file, so the row check
        ' at the end still runs against whatever devicenames already holds.
        If (File.Exists(fname) = True) Then
            Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                If (strline = "device_coordinates") Then
                    Exit Do
                End If
            Loop
            Dim cmd As OleDbCommand = New OleDbCommand("select * from devicenames", con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader()
            dr.Read()
            Dim recfieldcnt As Integer = dr.FieldCount - 1
            ReDim filestrarr(recfieldcnt)
            For intcnt = 0 To recfieldcnt
                IPv6str = IPv6str + dr.GetName(intcnt) + ","
                filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
            Next
            dr.Close()
            IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
            intcnt = 0
            Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from devicenames", con)
            cmd1.ExecuteNonQuery()
            While sr.Peek() <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                If (strline = "eigrp_asnum") Then
                    Exit While
                Else
                    If (InStr(strline, "EOR") = 1) Then
                        filerec = Strings.Left(filerec, Len(filerec) - 1)
                        Dim cmd2 As OleDbCommand = New OleDbCommand("insert into devicenames(" & IPv6str & ") values(" & filerec & ")", con)
                        cmd2.ExecuteNonQuery()
                        filerec = ""
                        intcnt = 0
                    Else
                        fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                        filerec = filerec + fieldvalstrarr + ","
                        intcnt = intcnt + 1
                    End If
                End If

            End While

            Finally
                sr.Close()
            End Try
        End If

        'Check for devices in coordinat eand fetch all devices
        Dim cmd3 As OleDbCommand = New OleDbCommand("select * from devicenames", con)
        ' gblnopenexp becomes True when devicenames has at least one row, whether those rows came
        ' from this file or were already present. An empty table sets it to False.
        Dim dr1 As OleDbDataReader = cmd3.ExecuteReader()
        If Not dr1.HasRows Then
            gblnopenexp = False
        Else
            gblnopenexp = True
        End If
        dr1.Close()

    End Sub


    ''' <summary>
    ''' Uses the same EOR-based loading for the eigrp_asnum table, reading from "eigrp_asnum" to
    ''' "dev_conntype", and empties the table first.
    ''' </summary>
    Private Sub eigrpasnum_fromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "eigrp_asnum") Then
                Exit Do
            End If
        Loop

        Dim cmd As OleDbCommand = New OleDbCommand("select * from eigrp_asnum", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()
        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from eigrp_asnum", con)
        cmd1.ExecuteNonQuery()
        While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "dev_conntype") Then
                Exit While
            Else
                If (InStr(strline, "EOR") = 1) Then
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into eigrp_asnum(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1
                End If
            End If

        End While

        Finally
            sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same EOR-based loading for dev_conntype, reading from "dev_conntype" to
    ''' "image_coordinates", and empties the table first.
    ''' </summary>
    Private Sub deviceconntype_fromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "dev_conntype") Then
                Exit Do
            End If
        Loop

        Dim cmd As OleDbCommand = New OleDbCommand("select * from dev_conntype", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()
        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        Dim cmd1 As OleDbCommand = New OleDbCommand("delete * from dev_conntype", con)
        cmd1.ExecuteNonQuery()
        While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "image_coordinates") Then
                Exit While
            Else
                If (InStr(strline, "EOR") = 1) Then
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into dev_conntype(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1
                End If
            End If
        End While

        Finally
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the image_coordinates section, up to "mplsdet", and keeps its last line in
    ''' expfilepath. It then cuts that path down to a relative form starting at "labs" or "certsim".
    ''' </summary>
    Private Sub exppathfromfile(fname As String)
        Dim strline As String = ""
        Dim idx As Integer
        Dim idx1 As Integer

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "image_coordinates") Then
                Exit Do
            End If
        Loop
        ' Each line overwrites expfilepath, so only the last line before "mplsdet" is kept. An
        ' empty section leaves expfilepath with its previous value.
        While sr.Peek() <> -1


            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "mplsdet") Then
                Exit While
            Else
                expfilepath = strline
            End If

        End While

        sr.Close()
        ' Both positions are 1-based InStr results and are 0 when the text is absent.
        idx = InStr(expfilepath, "labs")
        idx1 = InStr(expfilepath, "certsim")

        ' For example, "C:\x\labs\certsim\a.bmp" cut at "labs" gives "\labs\certsim\a.bmp". idx1
        ' is then recomputed on that shorter string because the old position no longer applies.
        If idx > 0 Then
            expfilepath = Mid(expfilepath, idx)
            expfilepath = "\" + expfilepath
            idx1 = InStr(expfilepath, "certsim")
        End If
        ' A "certsim" part wins over "labs", so the example above ends as "\certsim\a.bmp". With
        ' neither word present the path stays as read.
        If (idx1 > 0) Then
            expfilepath = Mid(expfilepath, idx1)
            expfilepath = "\" + expfilepath

        End If
    End Sub


    ''' <summary>
    ''' Adds the MPLS records, from "mplsdet" to "nat pool", to MPLS_prot_det using the EOR-based
    ''' pattern. This loader issues no DELETE, so existing rows are kept and the file's rows are
    ''' added to them.
    ''' </summary>
    Private Sub mplsdetfromfile(fname As String)
        Dim IPv6str As String = ""
        Dim filerec As String = ""
        Dim strline As String
        Dim intcnt As Integer
        Dim filestrarr() As String
        Dim fieldvalstrarr As String

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        Try

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "mplsdet") Then
                Exit Do
            End If
        Loop
        Dim cmd As OleDbCommand = New OleDbCommand("select * from MPLS_prot_det", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        Dim recfieldcnt As Integer = dr.FieldCount - 1
        ReDim filestrarr(recfieldcnt)
        For intcnt = 0 To recfieldcnt
            IPv6str = IPv6str + dr.GetName(intcnt) + ","
            filestrarr(intcnt) = dr.GetFieldType(intcnt).ToString
        Next
        dr.Close()
        IPv6str = Strings.Left(IPv6str, Len(IPv6str) - 1)
        intcnt = 0
        While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "nat pool") Then
                Exit While
            Else
                If (InStr(strline, "EOR") = 1) Then
                    filerec = Strings.Left(filerec, Len(filerec) - 1)
                    Dim cmd2 As OleDbCommand = New OleDbCommand("insert into MPLS_prot_det(" & IPv6str & ") values(" & filerec & ")", con)
                    cmd2.ExecuteNonQuery()
                    filerec = ""
                    intcnt = 0
                Else
                    fieldvalstrarr = configstr(strline, filestrarr(intcnt))
                    filerec = filerec + fieldvalstrarr + ","
                    intcnt = intcnt + 1
                End If
            End If

        End While

        Finally
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the "nat pool" section, which runs to the end of the file, into nat_pool. Instead of
    ''' one INSERT per record, it adds a temporary rec_index column, inserts a placeholder row per
    ''' record and fills that row's columns one UPDATE at a time. It then drops the column again.
    ''' </summary>
    Private Sub natpool_fromfile(fname As String)
        Dim strline As String = ""
        Dim intcnt As Integer
        Dim recidxcnt As Integer
        Dim FldName As String
        Dim dr As OleDbDataReader
        Dim Recfieldcnt As Integer

        If (File.Exists(fname) = False) Then
            Exit Sub
        End If
        Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)

        Do While sr.Peek() <> -1
            strline = sr.ReadLine()
            strline = Trim(strline)
            If (strline = "nat pool") Then
                Exit Do
            End If
        Loop

        intcnt = 0
        recidxcnt = 0
        ' The column is added before the Try, so if this ALTER fails the Finally that drops the
        ' column never runs.
        Dim cmd1 As OleDbCommand = New OleDbCommand("ALTER TABLE nat_pool ADD COLUMN rec_index NUMBER ", con)
        cmd1.ExecuteNonQuery()
        Try
        ' Record numbering starts at 1, and the first placeholder row exists before any value line
        ' is read.
        recidxcnt = recidxcnt + 1
        Dim cmdins As OleDbCommand = New OleDbCommand("INSERT INTO nat_pool (rec_index) VALUES (" & recidxcnt & ")", con)
        cmdins.ExecuteNonQuery()

        ' The reader stays open through the loop because GetName supplies the target column for
        ' each value.
        Dim cmd As OleDbCommand = New OleDbCommand("select * from nat_pool ", con)
        dr = cmd.ExecuteReader()
        dr.Read()
        ' Recfieldcnt is the index of the last column, where the ALTER appended rec_index. The
        ' intcnt < Recfieldcnt check keeps value lines from targeting it, and any surplus value
        ' lines in a record are skipped.
        Recfieldcnt = dr.FieldCount - 1
        While sr.Peek() <> -1
            'Read config file and insert  in nat pool
            strline = sr.ReadLine()
            strline = Trim(strline)
            ' Each EOR closes the current record and creates the next placeholder, so after the
            ' final record there is always one row holding only rec_index.
            If (InStr(strline, "EOR") = 1) Then
                intcnt = 0
                recidxcnt = recidxcnt + 1
                Dim cmd3 As OleDbCommand = New OleDbCommand("INSERT INTO nat_pool (rec_index) VALUES (" & recidxcnt & ")", con)
                cmd3.ExecuteNonQuery()

            Else

                If intcnt < Recfieldcnt Then
                    FldName = dr.GetName(intcnt)
                    ' Boolean text is written as a bare True or False literal. All other values go
                    ' through a "?" parameter as strings.
                    If strline = "True" Or strline = "False" Then
                        Dim cmd2x As OleDbCommand = New OleDbCommand("UPDATE nat_pool SET " & FldName & "  = " & strline & " WHERE rec_index = " & recidxcnt, con)
                        cmd2x.ExecuteNonQuery()
                    Else
                        Dim cmd2x As OleDbCommand = New OleDbCommand("UPDATE nat_pool SET " & FldName & "  = ? WHERE rec_index = " & recidxcnt, con)
                        cmd2x.Parameters.AddWithValue("?", strline)
                        cmd2x.ExecuteNonQuery()

                    End If

                    intcnt = intcnt + 1
                End If


            End If
        End While
        sr.Close()
        dr.Close()
        ' Removes the trailing placeholder. For example, two records each ending in EOR create
        ' rows 1, 2 and 3, and row 3, which has no values, is deleted.
        Dim cmddel As OleDbCommand = New OleDbCommand("DELETE * from nat_pool where rec_index = " & recidxcnt, con)
        cmddel.ExecuteNonQuery()
        Catch
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            ' On any failure every row with a rec_index is removed, then the exception is
            ' rethrown. Rows that existed before this call have NULL in the freshly added column,
            ' so only this load's rows are deleted.
            Dim cmddelall As OleDbCommand = New OleDbCommand("DELETE * from nat_pool where rec_index IS NOT NULL", con)
            cmddelall.ExecuteNonQuery()
            Throw
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            sr.Close()

        ' Dropping the column in Finally returns the table to its original columns whether the
        ' load succeeded or failed.
        Dim cmddrp As OleDbCommand = New OleDbCommand("ALTER TABLE nat_pool DROP COLUMN rec_index ", con)
        cmddrp.ExecuteNonQuery()
        End Try

    End Sub

End Class
