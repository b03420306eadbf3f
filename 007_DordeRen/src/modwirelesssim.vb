' Saves and restores the wireless controller simulator's configuration tables to a plain-text
' file, and grades a lab attempt against stored correct answers. Saving writes each table as a
' marker line such as <tbl_wlans>, then every row's columns one per line, each row closed by an
' EOR line. Loading clears the tables with delete_table_entries, then each per-table loader
' rescans the same file from the top for its own marker and reads rows until the marker of the
' section written after it. The write order in proctosave_wlcconf and those stop markers must
' therefore stay in step. Grading joins fields of a table's first row with '#', compares that text
' case-insensitively with each expected answer for gintlabind, and flags the lab as passed once
' every answer is matched.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO
Imports Newtonsoft.Json.Linq
Module modwirelesssim
    ''' <summary>
    ''' Empties the configuration tables before a file is loaded, so rows read from the file replace
    ''' the old ones instead of being added to them; tbl_qosprofile keeps its rows and only has its
    ''' protocol type reset.
    ''' </summary>
    Public Sub delete_table_entries()

        Dim cmd As OleDbCommand
        ' "delete * from" is Access SQL; each statement runs at once on the shared connection con,
        ' with no transaction around the sequence.
        cmd = New OleDbCommand("delete * from tbl_wlans", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_radiusaccounting", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_radiusauthentication", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_radiusauthentication", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_ldap", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_controller_interfacedetails", con)
        cmd.ExecuteNonQuery()

        ' QoS rows are not deleted because qos_detailsfromfile updates existing rows by qos_sno
        ' instead of inserting; resetting qos_prottype to 'NA' makes functoret_qosprofile_details
        ' report "UA" until a loaded or edited row sets a real type.
        cmd = New OleDbCommand("update tbl_qosprofile set qos_prottype='NA'", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_telnetssh", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_tacacsaccounting", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_tacacsauthentication", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_tacacsauthorization", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_localnetusers", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_localeap", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from tbl_layer3sec", con)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Records the current lab's configuration file name in Lab_DemoGUIExercises, then rewrites
    ''' that file with all eight table sections in the order the loaders expect.
    ''' </summary>
    Public Sub proctosave_wlcconf()
        Dim cmd As OleDbCommand
        'save the conf file name to the back end
        Dim strconfigfname As String
        ' The file name is built from the lab index, so gintlabind = 3 gives "wlcdemo_labex3.con"
        ' inside the user_guiconf folder under gstrpath.
        strconfigfname = "wlcdemo_labex" & gintlabind & ".con"
        ' The name is stored even if writing the file fails later, because this update runs before
        ' the file is created.
        cmd = New OleDbCommand("update Lab_DemoGUIExercises set lab_conf_filename='" + strconfigfname + "' where labind=" & gintlabind, con)
        cmd.ExecuteNonQuery()
        'if the file exists delete and recreate it 
        Dim strpath As String
        strpath = gstrpath + "\user_guiconf\" + strconfigfname

        Dim idev As Integer
        ' Deleting first means File.CreateText always starts from an empty file, so no section
        ' from an earlier save can remain.
        If File.Exists(strpath.ToString) = True Then
            File.Delete(strpath)
        End If
        ' Create the file.
        Using sw As System.IO.StreamWriter = File.CreateText(strpath)
            ' Section order is a contract: wlans, radius authentication, radius accounting, ldap,
            ' controller interface, qos, telnetssh, layer3sec; each loader stops reading its rows
            ' at the marker of the next section here, so reordering these calls makes a loader
            ' read another table's lines as its own.
            save_wlan_details(sw)
            save_radiusserver_authdetails(sw)
            save_radiusserver_accdetails(sw)
            save_ldap_details(sw)
            save_controller_interfacedetails(sw)
            save_qos_details(sw)
            save_telnetssh(sw)
            save_layer3sec(sw)
            sw.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Writes the &lt;tbl_wlans&gt; section: for each row of the table, every column on its own
    ''' line in SELECT * order, then an EOR line; a table with no rows leaves only the marker line.
    ''' </summary>
    Private Sub save_wlan_details(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_wlans>")
        Dim strfldval As String

        ' The column order of SELECT * is what wlan_detailsfromfile later relies on, since it maps
        ' the n-th line of a row to the n-th column of the same query.
        cmd = New OleDbCommand("SELECT * FROM  tbl_wlans ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                ' IIf evaluates both arms, then a DBNull column becomes "" and is written as an
                ' empty line; non-empty values are written in their string form, for example a
                ' Boolean as True or False, which to_fieldvalue converts back on load.
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                ' Exactly one line goes out per column, empty or not, so on reload the line count
                ' of each row equals the table's field count.
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        ' The reader must be closed before the next save_ method opens its own reader on the same
        ' connection.
        dr.Close()

    End Sub
    ''' <summary>
    ''' Same layout as save_wlan_details for tbl_radiusauthentication, written second so
    ''' wlan_detailsfromfile stops at its marker.
    ''' </summary>
    Private Sub save_radiusserver_authdetails(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_radiusauthentication>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_radiusauthentication ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Writes the tbl_radiusaccounting section in the same one-value-per-line, EOR-terminated
    ''' layout; its marker ends the radius authentication rows on load.
    ''' </summary>
    Private Sub save_radiusserver_accdetails(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_radiusaccounting>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_radiusaccounting ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Writes the tbl_ldap section; radiusaccounting_detailsfromfile stops at this marker, so it
    ''' must follow the radius accounting section.
    ''' </summary>
    Private Sub save_ldap_details(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_ldap>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_ldap ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Writes the tbl_controller_interfacedetails section, whose marker ends the ldap rows when the
    ''' file is loaded.
    ''' </summary>
    Private Sub save_controller_interfacedetails(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_controller_interfacedetails>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_controller_interfacedetails ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Writes every tbl_qosprofile row, including the first column that qos_detailsfromfile reads
    ''' back as qos_sno to pick which existing row to update.
    ''' </summary>
    Private Sub save_qos_details(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_qosprofile>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_qosprofile ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Writes the tbl_telnetssh section; the loader for it reads values by position, so the column
    ''' order of this table must not change between save and load.
    ''' </summary>
    Private Sub save_telnetssh(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_telnetssh>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_telnetssh ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Writes the last section, tbl_layer3sec; its loader reads to the end of the file, so nothing
    ''' may be written after it.
    ''' </summary>
    Private Sub save_layer3sec(ByVal sw As System.IO.StreamWriter)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        sw.WriteLine("<tbl_layer3sec>")
        Dim strfldval As String

        cmd = New OleDbCommand("SELECT * FROM  tbl_layer3sec ", con)
        dr = cmd.ExecuteReader
        While (dr.Read())
            Dim intfldcount As Integer
            intfldcount = dr.FieldCount
            Dim idev As Integer
            Dim x As Integer = 0
            For idev = 0 To intfldcount - 1
                strfldval = ""
                If Not CStr(IIf(IsDBNull(dr(idev)), "", dr(idev))) = "" Then
                    strfldval = dr(idev)
                End If
                sw.WriteLine(strfldval)
                x = x + 1
            Next
            'should ideally write space character to file

            sw.WriteLine("EOR")
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Loads the configuration file whose name functocheck_labattempted returns; an empty name
    ''' leaves all tables untouched.
    ''' </summary>
    Private Sub proctoloadwlcconfig()
        Dim checkfile As String
        Dim strfname As String

        checkfile = functocheck_labattempted()
        If Not (checkfile = "") Then
            strfname = gstrpath + "\user_guiconf\" + checkfile
            ' Tables are cleared before any section is read, so a file missing some section leaves
            ' that table empty rather than holding the previous rows.
            delete_table_entries()
            wlan_detailsfromfile(strfname)

            radiusauthentication_detailsfromfile(strfname)
            radiusaccounting_detailsfromfile(strfname)
            ldap_detailsfromfile(strfname)

            controller_interfacedetailsfromfile(strfname)
            qos_detailsfromfile(strfname)
            telnetssh_detailsfromfile(strfname)
            layer3sec_detailsfromfile(strfname)
        End If
    End Sub
    ''' <summary>
    ''' Same load sequence as proctoloadwlcconfig but with the file name passed in, resolved under
    ''' the user_guiconf folder; an empty name does nothing.
    ''' </summary>
    Public Sub proctoloadwlc_lastattemptedconffile(ByVal strconffname As String)
        Dim strfname As String

        If Not (strconffname = "") Then
            strfname = gstrpath + "\user_guiconf\" + strconffname
            delete_table_entries()
            wlan_detailsfromfile(strfname)
            radiusauthentication_detailsfromfile(strfname)
            radiusaccounting_detailsfromfile(strfname)
            ldap_detailsfromfile(strfname)

            controller_interfacedetailsfromfile(strfname)
            qos_detailsfromfile(strfname)
            telnetssh_detailsfromfile(strfname)
            layer3sec_detailsfromfile(strfname)

        End If
    End Sub
    ''' <summary>
    ''' Loads a configuration from a full path given by the caller, not from the user_guiconf
    ''' folder, and then records the controller as the device in use.
    ''' </summary>
    Public Sub proctoload_wlcexpfile(ByVal fname As String)
        delete_table_entries()
        wlan_detailsfromfile(fname)
        radiusauthentication_detailsfromfile(fname)
        radiusaccounting_detailsfromfile(fname)
        ldap_detailsfromfile(fname)
        controller_interfacedetailsfromfile(fname)
        qos_detailsfromfile(fname)
        telnetssh_detailsfromfile(fname)
        layer3sec_detailsfromfile(fname)
        ' deviceused is set even when the file does not exist, because every loader quietly skips
        ' a missing file.
        deviceused = "wlccontroller"
    End Sub
    ''' <summary>
    ''' Restores tbl_wlans: finds the &lt;tbl_wlans&gt; line, learns the table's column names and
    ''' .NET types from a SELECT *, then turns each group of lines ending in EOR into one inserted
    ''' row, stopping at &lt;tbl_radiusauthentication&gt;.
    ''' </summary>
    Private Sub wlan_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        ' A missing file is not an error; the empty branch leaves the table as
        ' delete_table_entries left it.
        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                ' Lines are trimmed before comparison, so a marker with surrounding spaces still
                ' matches; if the marker never appears, this loop reaches the end of the file and
                ' the row loop below reads nothing.
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_wlans>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            ' Only the schema is needed: after delete_table_entries the table is empty, Read
            ' returns False, but GetName and GetFieldType still describe every column.
            cmd = New OleDbCommand("select * from tbl_wlans", con)
            reader = cmd.ExecuteReader
            reader.Read()
            ' idevcount is the last column index, so a table of 10 columns gives 9 and the arrays
            ' below hold indexes 0 to 9.
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                ' Stores the full type name, such as System.Int32 or System.String, which
                ' to_fieldvalue resolves back to a Type.
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            ' Removes the trailing comma, turning "a,b,c," into "a,b,c" for the insert column
            ' list.
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            Dim fldvalues As New List(Of Object)
            'now starts the reading device from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                ' The next section's marker ends this table's rows, so only lines between the two
                ' markers are read.
                If strval = "<tbl_radiusauthentication>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    ' InStr returning 1 means the trimmed line begins with EOR; the values
                    ' gathered so far become one row, then the list and the column index restart
                    ' for the next row.
                    insert_tablerow("tbl_wlans", strfldnamelist, fldvalues)
                    fldvalues.Clear()
                    inttbl = 0
                Else
                    ' inttbl is the column position within the current row, so the third line of a
                    ' row is converted with the third column's type; a row with more lines than
                    ' the table has columns raises IndexOutOfRangeException here.
                    fldvalues.Add(to_fieldvalue(strval, strfldttype(inttbl)))
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Restores tbl_radiusauthentication in the same way as wlan_detailsfromfile, reading rows
    ''' between its marker and &lt;tbl_radiusaccounting&gt;.
    ''' </summary>
    Private Sub radiusauthentication_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_radiusauthentication>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("select * from tbl_radiusauthentication", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            Dim fldvalues As New List(Of Object)
            'now starts the reading device from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_radiusaccounting>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    insert_tablerow("tbl_radiusauthentication", strfldnamelist, fldvalues)
                    fldvalues.Clear()
                    inttbl = 0
                Else
                    fldvalues.Add(to_fieldvalue(strval, strfldttype(inttbl)))
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Restores tbl_radiusaccounting from the lines between its marker and &lt;tbl_ldap&gt;, one
    ''' inserted row per EOR.
    ''' </summary>
    Private Sub radiusaccounting_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_radiusaccounting>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("select * from tbl_radiusaccounting", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            Dim fldvalues As New List(Of Object)
            'now starts the reading device from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_ldap>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    insert_tablerow("tbl_radiusaccounting", strfldnamelist, fldvalues)
                    fldvalues.Clear()
                    inttbl = 0
                Else
                    fldvalues.Add(to_fieldvalue(strval, strfldttype(inttbl)))
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Restores tbl_ldap from the lines between its marker and
    ''' &lt;tbl_controller_interfacedetails&gt;.
    ''' </summary>
    Private Sub ldap_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_ldap>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("select * from tbl_ldap", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            Dim fldvalues As New List(Of Object)
            'now starts the reading device from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_controller_interfacedetails>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    insert_tablerow("tbl_ldap", strfldnamelist, fldvalues)
                    fldvalues.Clear()
                    inttbl = 0
                Else
                    fldvalues.Add(to_fieldvalue(strval, strfldttype(inttbl)))
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Restores tbl_controller_interfacedetails from the lines between its marker and
    ''' &lt;tbl_qosprofile&gt;.
    ''' </summary>
    Private Sub controller_interfacedetailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_controller_interfacedetails>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("select * from tbl_controller_interfacedetails", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            Dim fldvalues As New List(Of Object)
            'now starts the reading device from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_qosprofile>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    insert_tablerow("tbl_controller_interfacedetails", strfldnamelist, fldvalues)
                    fldvalues.Clear()
                    inttbl = 0
                Else
                    fldvalues.Add(to_fieldvalue(strval, strfldttype(inttbl)))
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other loaders, updates the existing tbl_qosprofile rows: each saved row's first
    ''' value picks the row by qos_sno, and only its description and protocol type are written back.
    ''' </summary>
    Private Sub qos_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_qosprofile>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("select * from tbl_qosprofile", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            ' Within a row the positions are fixed: 0 is qos_sno, 1 the profile name, 2 the
            ' description and 3 the protocol type, following the table's column order at save
            ' time.
            Dim qosprofile, qosdesc, strprottype As String
            Dim intsno As Integer
            'now starts the reading device from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_telnetssh>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    ' Values are joined with line feeds, which a line read from the file never
                    ' holds, and split again, so a comma inside a value shifts nothing.
                    strfldvaluelist = Left(strfldvaluelist, Len(strfldvaluelist) - 1)
                    Dim strvectorau() As String
                    strvectorau = Split(strfldvaluelist, vbLf)
                    ' CInt needs the first value to be numeric; an empty first line raises
                    ' InvalidCastException.
                    intsno = CInt(strvectorau(0))
                    qosdesc = strvectorau(2)
                    qosdesc = remove_doubleqotes(qosdesc)
                    strprottype = strvectorau(3)
                    strprottype = remove_doubleqotes(strprottype)
                    Dim strname As String
                    strname = strvectorau(1)
                    ' qosprofile is derived but not used in the update; the profile name is
                    ' neither matched nor changed.
                    qosprofile = remove_doubleqotes(strname)

                    Dim strtblvector() As String
                    strtblvector = Split(strfldnamelist, ",")
                    ' Description and type go in as positional parameters in the order added,
                    ' while qos_sno is concatenated; a qos_sno with no matching row updates
                    ' nothing and raises no error.
                    cmd = New OleDbCommand("update tbl_qosprofile set qos_description=?,qos_prottype=? where qos_sno=" & intsno, con)
                    cmd.Parameters.AddWithValue("?", qosdesc)
                    cmd.Parameters.AddWithValue("?", strprottype)
                    cmd.ExecuteNonQuery()
                    strfldvaluelist = ""
                    inttbl = 0
                Else
                    ' Each line is passed with its column type to configstr and appended with a
                    ' line feed separator, which the EOR branch strips once from the end before
                    ' splitting.
                    strline = configstr(strval, strfldttype(inttbl))
                    strfldvaluelist = strfldvaluelist + strline + vbLf
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Replaces every apostrophe with a space and trims the result, so " a'b " becomes "a b"; other
    ''' characters, including double quotes, pass through unchanged.
    ''' </summary>
    Private Function remove_doubleqotes(ByVal strtmp As String) As String
        Dim strau As String
        strau = Trim(strtmp.Replace("'", " "))
        Return strau
    End Function
    ''' <summary>
    ''' Turns one line from the file into a value for an insert parameter: an empty line becomes
    ''' DBNull, so a null saved as an empty line reloads as null.
    ''' </summary>
    Private Function to_fieldvalue(ByVal strval As String, ByVal strtype As String) As Object
        If strval = "" Then
            Return DBNull.Value
        End If
        ' Type.GetType resolves core names such as System.Int32 or System.Boolean; if the name
        ' cannot be resolved the text is kept as a string and the database converts it.
        Dim fldtype As Type = Type.GetType(strtype)
        If fldtype Is Nothing OrElse fldtype Is GetType(String) Then
            Return strval
        End If
        ' Convert.ChangeType parses with the current culture, so "12" with System.Int32 gives 12
        ' and "True" with System.Boolean gives True; text that does not parse raises
        ' FormatException.
        Return Convert.ChangeType(strval, fldtype)
    End Function
    ''' <summary>
    ''' Inserts one row with a positional "?" placeholder per value; OleDb binds parameters in the
    ''' order they are added, so fldvalues must follow the same order as the columns in
    ''' strfldnamelist.
    ''' </summary>
    Public Sub insert_tablerow(ByVal strtable As String, ByVal strfldnamelist As String, ByVal fldvalues As List(Of Object))
        Dim strparamlist As String = ""
        Dim cmd As New OleDbCommand()
        For Each fldvalue As Object In fldvalues
            strparamlist = strparamlist + "?,"
            cmd.Parameters.AddWithValue("?", fldvalue)
        Next
        ' Trims the last comma, so three values give "?,?,?"; with an empty list Left gets a
        ' length of -1 and raises ArgumentException.
        strparamlist = Left(strparamlist, Len(strparamlist) - 1)
        cmd.CommandText = "insert into " + strtable + "(" + strfldnamelist + ") values(" + strparamlist + ")"
        cmd.Connection = con
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Restores tbl_telnetssh between its marker and &lt;tbl_layer3sec&gt;, inserting only four
    ''' columns by position rather than every column of the table.
    ''' </summary>
    Private Sub telnetssh_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""

        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_telnetssh>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("Select * from tbl_telnetssh", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ", "
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0
            Dim logintime, tlnsession As Integer
            Dim isallowed, issshallowed As Boolean
            'now starts the reading devlocal net user data from file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_layer3sec>" Then
                    Exit While
                End If

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    Dim strtmp As String
                    ' Values are joined with ", "; dropping one character leaves a trailing comma,
                    ' so Split on "," returns the values with leading spaces plus one empty last
                    ' element.
                    strfldvaluelist = Left(strfldvaluelist, Len(strfldvaluelist) - 1)
                    Dim strtmpval() As String
                    strtmpval = Split(strfldvaluelist, ",")
                    'Similar to Demo lab pull values to variables
                    logintime = CInt(strtmpval(1))
                    tlnsession = CInt(strtmpval(2))
                    isallowed = CBool(Trim(strtmpval(3)))
                    issshallowed = CBool(Trim(strtmpval(4)))


                    ' The values are concatenated into the SQL text; Booleans turn into True or
                    ' False there, which Access accepts as literals.
                    cmd = New OleDbCommand("insert into tbl_telnetssh(telnet_logintime,max_telnetsession,allow_newtelnetsession,allow_newsshsession) values(" & logintime & "," & tlnsession & "," & isallowed & "," & issshallowed & ")", con)
                    cmd.ExecuteNonQuery()
                    strfldvaluelist = ""
                    inttbl = 0
                Else
                    strline = configstr(strval, strfldttype(inttbl))
                    strfldvaluelist = strfldvaluelist + strline + ", "
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Restores tbl_layer3sec, the last section, so its row loop has no stop marker and reads to
    ''' the end of the file.
    ''' </summary>
    Private Sub layer3sec_detailsfromfile(ByVal fname As String)
        Dim strfldnamelist As String = "", strfldvaluelist As String = ""
        Dim idev, idevcount As Integer
        Dim inttmp() As Integer
        Dim strfldttype() As String
        Dim inttbl As Integer
        Dim strline As String = ""


        If Not (File.Exists(fname) = True) Then
        Else
            Dim strval As String
            Using fsr As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fsr)
            'find  /<devname>  in the file
            While sr.Peek <> -1
                strval = sr.ReadLine
                strval = Trim(strval)
                If strval = "<tbl_layer3sec>" Then
                    Exit While
                End If
            End While
            Dim cmd As OleDbCommand
            Dim reader As OleDbDataReader


            cmd = New OleDbCommand("Select * from tbl_layer3sec", con)
            reader = cmd.ExecuteReader
            reader.Read()
            idevcount = reader.FieldCount - 1
            ReDim inttmp(idevcount)
            ReDim strfldttype(idevcount)
            For idev = 0 To idevcount
                strfldnamelist = strfldnamelist + reader.GetName(idev) + ","
                strfldttype(idev) = reader.GetFieldType(idev).ToString()
            Next
            reader.Close()
            strfldnamelist = Left(strfldnamelist, Len(strfldnamelist) - 1)
            inttbl = 0

            Dim fldvalues As New List(Of Object)
            'now starts the reading devlocal net user data from file
            While sr.Peek <> -1
                ' Any lines after this section are taken as further layer3sec values, which is why
                ' the save writes this section last.
                strval = sr.ReadLine
                strval = Trim(strval)

                'start reading from the file
                If InStr(strval, "EOR") = 1 Then
                    insert_tablerow("tbl_layer3sec", strfldnamelist, fldvalues)
                    fldvalues.Clear()
                    inttbl = 0
                Else
                    fldvalues.Add(to_fieldvalue(strval, strfldttype(inttbl)))
                    inttbl = inttbl + 1
                End If

            End While
            sr.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reports whether the named configuration file exists under the user_guiconf folder; the name
    ''' is appended as given.
    ''' </summary>
    Private Function check_configurationfile_exists(ByVal strconfigfname As String) As Boolean
        Dim checkfile As String
        Dim blnfileexists As Boolean
        checkfile = gstrpath + "\user_guiconf\" + strconfigfname
        If (File.Exists(checkfile) = True) Then
            blnfileexists = True
        Else
            blnfileexists = False
        End If
        Return blnfileexists
    End Function
    ''' <summary>
    ''' Grades the current lab: each expected answer row names a configuration type, which is mapped
    ''' to a table, summarized as '#'-joined text and compared with the stored answer; matches are
    ''' recorded and can mark the whole lab as passed.
    ''' </summary>
    Public Sub checkfor_wirelessuseranswers()
        'As of now tests all answers
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strtbltype As String
        Dim strtblfldtype As String
        Dim strtext As String = ""
        Dim strcorans As String, blnans As Boolean
        Dim dtans As New DataTable
        ' gblnlabsuccess is reset on every check, so it is True afterwards only when this run is
        ' the one that first sets labsuccess.
        gblnlabsuccess = False


        Dim da As OleDbDataAdapter
        ' Filling a DataTable first means no reader on con stays open while the loop runs its own
        ' readers and updates.
        da = New OleDbDataAdapter("Select * from LabDemoGUI_CorAnswers where labind=" & gintlabind, con)
        da.Fill(dtans)

        For Each dr As DataRow In dtans.Rows

            strtblfldtype = dr("labconftype")
            ' The configuration type is looked up in tbl_wirelesscontroller_corans to find the
            ' table to read; a type with no row there yields "", which falls to the Continue For
            ' below.
            strtbltype = functoret_wlctabletype(strtblfldtype)
            strcorans = dr(("corans"))
            If strtbltype = "tbl_wlans" Then
                strtext = functoret_wlantable_details(strtblfldtype)
            ElseIf strtbltype = "tbl_qosprofile" Then
                strtext = functoret_qosprofile_details()
            ElseIf strtbltype = "tbl_controller_interfacedetails" Then
                strtext = functoret_controller_interfacedetails()
            ElseIf strtbltype = "tbl_radiusauthentication" Then
                strtext = functoret_radiusauthenticationdetails()
            ElseIf strtbltype = "tbl_radiusaccounting" Then
                strtext = functoret_radiusaccountingdetails()
            ElseIf strtbltype = "tbl_ldap" Then
                strtext = functoret_ldapdetails()
            ElseIf strtbltype = "tbl_telnetssh" Then
                strtext = functoret_telnetsshdetails()
            ElseIf strtbltype = "tbl_layer3sec" Then
                strtext = functoret_layer3sec()
            Else
                ' Answer rows whose type maps to no known table are skipped and can never be
                ' marked as answered.
                Continue For
            End If

            ' UCase on both sides makes the match case-insensitive, so "Lab1#True" equals
            ' "LAB1#TRUE"; a missing table row gives "UA", which matches only an expected answer
            ' of "UA".
            If (UCase(strtext) = UCase(strcorans)) Then
                blnans = True
                ' Records the match and the text that produced it; blnans is concatenated as True,
                ' while the text and expected answer go in as positional parameters in that order.
                cmd = New OleDbCommand("update tbl_wirelesscontroller_corans Set userans=" & blnans & ",useranstext=?" + " where labind=" & gintlabind & " and corans=?", con)
                cmd.Parameters.AddWithValue("?", strtext)
                cmd.Parameters.AddWithValue("?", strcorans)
                cmd.ExecuteNonQuery()
                ' Marks the expected answer as met; checkfor_corans counts these flags, so this
                ' must run before it.
                cmd = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and corans=?", con)
                cmd.Parameters.AddWithValue("?", strcorans)
                cmd.ExecuteNonQuery()
                ' Only a matching answer can complete the lab, so the all-answered test runs after
                ' each match rather than once at the end.
                If checkfor_corans() = True Then
                    update_labanswerstable()
                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Same grading as checkfor_wirelessuseranswers, but it walks the expected answers with a
    ''' reader on con that stays open while the loop runs other commands on the same connection.
    ''' </summary>
    Public Sub checkfor_wirelessuseranswers1()
        'As of now tests all answers
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strtbltype As String
        Dim strtblfldtype As String
        Dim strtext As String = ""
        Dim strcorans As String, blnans As Boolean

        gblnlabsuccess = False
        cmd = New OleDbCommand("Select * from LabDemoGUI_CorAnswers where labind=" & gintlabind, con)
        reader = cmd.ExecuteReader

        While reader.Read()

            strtblfldtype = reader("labconftype")
            strtbltype = functoret_wlctabletype(strtblfldtype)
            strcorans = reader(("corans"))
            If strtbltype = "tbl_wlans" Then
                strtext = functoret_wlantable_details(strtblfldtype)
            ElseIf strtbltype = "tbl_qosprofile" Then
                strtext = functoret_qosprofile_details()
            ElseIf strtbltype = "tbl_controller_interfacedetails" Then
                strtext = functoret_controller_interfacedetails()
            ElseIf strtbltype = "tbl_radiusauthentication" Then
                strtext = functoret_radiusauthenticationdetails()
            ElseIf strtbltype = "tbl_radiusaccounting" Then
                strtext = functoret_radiusaccountingdetails()
            ElseIf strtbltype = "tbl_ldap" Then
                strtext = functoret_ldapdetails()
            ElseIf strtbltype = "tbl_telnetssh" Then
                strtext = functoret_telnetsshdetails()
            ElseIf strtbltype = "tbl_layer3sec" Then
                strtext = functoret_layer3sec()
            Else
                Continue While
            End If

            If (UCase(strtext) = UCase(strcorans)) Then
                blnans = True
                cmd = New OleDbCommand("update tbl_wirelesscontroller_corans Set userans=" & blnans & ",useranstext=?" + " where labind=" & gintlabind & " and corans=?", con)
                cmd.Parameters.AddWithValue("?", strtext)
                cmd.Parameters.AddWithValue("?", strcorans)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and corans=?", con)
                cmd.Parameters.AddWithValue("?", strcorans)
                cmd.ExecuteNonQuery()
                If checkfor_corans() = True Then
                    update_labanswerstable()
                End If
            End If

        End While

        reader.Close()
    End Sub
    ''' <summary>
    ''' Summarizes the first tbl_telnetssh row as "logintime#sessions#Yes|No#Yes|No", or "UA" if the
    ''' table is empty.
    ''' </summary>
    Private Function functoret_telnetsshdetails() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim isenabled, issshenabled As Boolean
        Dim cmd As OleDbCommand
        Dim strenc, strhash, strdh, strisakmp, stripsec As String
        Dim strtelenable, strsshenable As String
        Dim strtelnetssh As String
        Dim logintime, tlnsession As Integer
        Dim isallowed, issshallowed As Boolean
        cmd = New OleDbCommand("select * from tbl_telnetssh", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            logintime = CInt(reader("telnet_logintime"))
            tlnsession = CInt(reader("max_telnetsession"))
            isallowed = CBool(reader("allow_newtelnetsession"))
            issshallowed = CBool(reader("allow_newsshsession"))
            If isallowed = True Then
                strtelenable = "Yes"
            Else
                strtelenable = "No"
            End If
            If issshallowed = True Then
                strsshenable = "Yes"
            Else
                strsshenable = "No"
            End If
            ' For login time 5, 3 sessions, telnet allowed and SSH not allowed the text is
            ' "5#3#Yes#No".
            strau = logintime & "#" & tlnsession & "#" + strtelenable + "#" + strsshenable


        End If

        reader.Close()
        If strau = "" Then
            strau = "UA"
        End If
        Return strau
    End Function
    ''' <summary>
    ''' Summarizes the first tbl_layer3sec row as "profile#webpolicy#layer3auth", with the flags
    ''' written as True or False, or "UA" for an empty table.
    ''' </summary>
    Private Function functoret_layer3sec() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim isenabled, issshenabled As Boolean
        Dim cmd As OleDbCommand
        Dim strenc, strhash, strdh, strisakmp, stripsec As String
        Dim strtelenable, strsshenable As String
        Dim strtelnetssh As String
        Dim strprofname As String = ""
        Dim webpolicy_enable, is3layerauthenable As Boolean
        cmd = New OleDbCommand("select * from tbl_layer3sec", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            strprofname = CStr(reader("wlanprofname"))
            webpolicy_enable = CBool(reader("webpolicy"))
            is3layerauthenable = CBool(reader("layer3authentication"))
            strau = strprofname & "#" & webpolicy_enable & "#" & is3layerauthenable


        End If

        reader.Close()
        If strau = "" Then
            strau = "UA"
        End If
        Return strau
    End Function
    ''' <summary>
    ''' Maps a configuration type to the table name stored for it in tbl_wirelesscontroller_corans
    ''' for the current lab; the type is trimmed first, and with no matching row the result is "".
    ''' </summary>
    Private Function functoret_wlctabletype(ByVal strfldtype As String) As String
        Dim strtabletype As String = ""
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        strfldtype = Trim(strfldtype)
        cmd = New OleDbCommand("select * from tbl_wirelesscontroller_corans where labind=" & gintlabind & " and fieldtype=?", con)
        cmd.Parameters.AddWithValue("?", strfldtype)
        reader = cmd.ExecuteReader

        If reader.HasRows Then
            reader.Read()
            strtabletype = CStr(reader("tblname"))

        End If
        reader.Close()
        Return strtabletype
    End Function
    ''' <summary>
    ''' Sets labsuccess for the current lab only if it is not already set, and in that case also
    ''' raises gblnlabsuccess so the caller knows this check completed the lab.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim blnsucc As Boolean
        cmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind, con)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ' With no row for the lab, blnsucc keeps its default False, so gblnlabsuccess is still
            ' raised and the update below matches nothing.
            blnsucc = reader(0)
        End If
        reader.Close()
        If blnsucc = False Then
            gblnlabsuccess = True
            cmd = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind, con)
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when every expected answer row for the current lab has userans set, by
    ''' comparing two counts.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim intnumcor, intans As Integer
        Dim blnret As Boolean
        cmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind, con)
        reader = cmd.ExecuteReader
        reader.Read()
        intnumcor = reader(0)
        reader.Close()

        cmd = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans=yes", con)
        reader = cmd.ExecuteReader
        reader.Read()
        intans = reader(0)
        reader.Close()
        ' With 3 answer rows of which 2 are marked the counts differ and the result is False; it
        ' is called only after a match, so there is at least one row.
        If intnumcor = intans Then
            blnret = True
        Else
            blnret = False
        End If
        Return blnret
    End Function
    ''' <summary>
    ''' Builds the text for one kind of WLAN answer from the first tbl_wlans row; strfldname chooses
    ''' which columns are joined with '#', and an unknown name or an empty table gives "UA".
    ''' </summary>
    Private Function functoret_wlantable_details(ByVal strfldname As String) As String
        Dim strtext As String = ""
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strssid, strprofname As String
        cmd = New OleDbCommand("select * from tbl_wlans ", con)

        reader = cmd.ExecuteReader()
        ' Each branch reads only the first row, so when the table holds several WLANs only the
        ' first one is graded.
        If strfldname = "newwlan" Then
            If reader.HasRows Then
                reader.Read()
                strssid = CStr(reader("wlanSSID"))
                strprofname = CStr(reader("wlanprofname"))
                strtext = strprofname + "#" + strssid
            End If
            reader.Close()

        ElseIf strfldname = "wlanpsk" Then
            If reader.HasRows Then
                Dim blnwpa2enable As Boolean, authkeymgmt, pskformat, pskvalue As String
                Dim enab_wlan As Boolean
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                blnwpa2enable = CBool(reader("wpa2policy"))
                enab_wlan = CBool(reader("wlanstatus"))
                authkeymgmt = CStr(reader("authkeymgmt"))
                pskformat = CStr(reader("pskformat"))
                pskvalue = CStr(reader("pskvalue"))
                ' Booleans come out through CStr as True or False, so an enabled WLAN with WPA2
                ' might read "True#True#PSK#ASCII#secret" in that column order.
                strtext = CStr(enab_wlan) + "#" + CStr(blnwpa2enable) + "#" + authkeymgmt + "#" + pskformat + "#" + pskvalue

            End If
            reader.Close()
        ElseIf strfldname = "enabledisable" Then
            If reader.HasRows Then
                Dim enab_wlan As Boolean
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                enab_wlan = CBool(reader("wlanstatus"))
                strtext = strprofname + "#" + strssid + "#" + CStr(enab_wlan)
            End If
            reader.Close()
        ElseIf strfldname = "maxclients" Then
            If reader.HasRows Then
                Dim maxclnt As Integer
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                maxclnt = CInt(reader("maxallowclient"))
                strtext = strprofname + "#" + strssid + "#" + CStr(maxclnt)
            End If
            reader.Close()
        ElseIf strfldname = "wlcnoauth" Then
            If reader.HasRows Then
                Dim enab_wlan As Boolean
                Dim laysec As String
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                enab_wlan = CBool(reader("wlanstatus"))
                laysec = CStr(reader("layer2security"))
                strtext = strprofname + "#" + strssid + "#" + CStr(enab_wlan) + "#" + laysec
            End If
            reader.Close()

        ElseIf strfldname = "wlanaaaauthserv" Then
            If reader.HasRows Then
                Dim laysec, radiussrv As String
                Dim radplyenable As Boolean
                Dim enab_wlan As Boolean
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                laysec = CStr(reader("wpa2encryption"))
                radplyenable = CBool(reader("radiusauth"))
                enab_wlan = CBool(reader("wlanstatus"))
                radiussrv = CStr(reader("radiusauthserv1"))
                strtext = strprofname + "#" + strssid + "#" + CStr(enab_wlan) + "#" + laysec + "#" + radiussrv + "#" + CStr(radplyenable)
            End If
            reader.Close()
        ElseIf strfldname = "wlanaaaaccserv" Then
            If reader.HasRows Then
                Dim laysec, radiusacc As String
                Dim radplyenable As Boolean
                Dim enab_wlan As Boolean
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                laysec = CStr(reader("wpa2encryption"))
                radplyenable = CBool(reader("radiusacc"))
                enab_wlan = CBool(reader("wlanstatus"))
                radiusacc = CStr(reader("radiusaccserv1"))
                strtext = strprofname + "#" + strssid + "#" + CStr(enab_wlan) + "#" + laysec + "#" + radiusacc + "#" + CStr(radplyenable)
            End If
            reader.Close()
        ElseIf strfldname = "wlaninterfacegroup" Then
            If reader.HasRows Then
                Dim enab_wlan As Boolean
                Dim wlaninterface As String
                reader.Read()
                strprofname = CStr(reader("wlanprofname"))
                strssid = CStr(reader("wlanSSID"))
                enab_wlan = CBool(reader("wlanstatus"))
                wlaninterface = CStr(reader("interfacegroup"))
                strtext = strprofname + "#" + strssid + "#" + CStr(enab_wlan) + "#" + wlaninterface
            End If
            reader.Close()
        End If

        ' "UA" stands in for any unmatched name or empty table, the same marker the other summary
        ' functions use.
        If strtext = "" Then
            strtext = "UA"
        End If

        Return strtext

    End Function
    ''' <summary>
    ''' Summarizes the first tbl_qosprofile row as "profile#description#type", with the profile name
    ''' trimmed; a type of "NA" or "" gives "UA", the state delete_table_entries resets to.
    ''' </summary>
    Private Function functoret_qosprofile_details() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim isenabled, issshenabled As Boolean
        Dim cmd As OleDbCommand
        Dim strenc, strhash, strdh, strisakmp, stripsec As String
        Dim strqos_profname, strdesc, strprottype As String
        strqos_profname = ""
        strdesc = ""
        strprottype = ""
        Dim qosdetails As String = ""
        cmd = New OleDbCommand("select * from tbl_qosprofile ", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            strqos_profname = CStr(reader("qos_profname"))
            strqos_profname = Trim(strqos_profname)
            strdesc = CStr(reader("qos_description"))
            strprottype = CStr(reader("qos_prottype"))
            ' And evaluates both tests; a description of "Gold" with type "802.1p" on profile
            ' "gold" yields "gold#Gold#802.1p".
            If strprottype <> "NA" And strprottype <> "" Then
                qosdetails = strqos_profname + "#" + strdesc + "#" + strprottype
            Else
                qosdetails = "UA"
            End If

        End If

        reader.Close()
        If qosdetails = "" Then
            qosdetails = "UA"
        End If
        Return qosdetails
    End Function
    ''' <summary>
    ''' Summarizes the first controller interface row as name, VLAN, IP address, mask, gateway and
    ''' both DHCP servers joined with '#', or "UA" when the table is empty.
    ''' </summary>
    Private Function functoret_controller_interfacedetails() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strint_name, strip, strnetmask, strgateway, strprimarydhcpsrv, strsecdhcpsrv As String
        Dim intvlan_number As Integer
        Dim inostaticnat As Boolean
        Dim strcontroller_detail As String = ""

        cmd = New OleDbCommand("select * from tbl_controller_interfacedetails", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            strint_name = CStr(reader("int_name"))
            intvlan_number = CInt(reader("vlan_identifier"))
            strip = CStr(reader("ip_add"))
            strnetmask = CStr(reader("net_mask"))
            strgateway = CStr(reader("gateway"))

            strprimarydhcpsrv = CStr(reader("primarydhcpserver"))
            strsecdhcpsrv = CStr(reader("secdhcpserver"))
            ' & turns the VLAN number into text, so interface "mgmt" on VLAN 10 begins "mgmt#10#".
            strcontroller_detail = strint_name & "#" & intvlan_number & "#" + strip + "#" + strnetmask + "#" + strgateway + "#" + strprimarydhcpsrv + "#" + strsecdhcpsrv


        End If

        reader.Close()
        If strcontroller_detail = "" Then
            strcontroller_detail = "UA"
        End If
        Return strcontroller_detail
    End Function
    ''' <summary>
    ''' Summarizes the first radius authentication row as server, secret format, secret text,
    ''' status, network user and management flags joined with '#', flags as True or False, or "UA"
    ''' when empty.
    ''' </summary>
    Private Function functoret_radiusauthenticationdetails() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim str_radiusservername, strsharedsecretformat, strshadstext As String
        Dim serverstatus As Boolean
        Dim strnetworkuser, strmanagement As Boolean
        strshadstext = ""
        Dim strradiusdet As String = ""
        Dim sharedsecretformat, serverstat, nwuser, mgmtuser As Boolean
        cmd = New OleDbCommand("select * from tbl_radiusauthentication ", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            str_radiusservername = CStr(reader("server_address"))
            strsharedsecretformat = CStr(reader("sharedsecretformat"))
            strshadstext = CStr(reader("sharedscrettext"))
            serverstat = CBool(reader("serverstatus"))
            nwuser = CBool(reader("networkuser"))
            mgmtuser = CBool(reader("management"))

            strradiusdet = str_radiusservername + "#" + strsharedsecretformat + "#" + strshadstext + "#" + CStr(serverstat) + "#" + CStr(nwuser) + "#" + CStr(mgmtuser)


        End If

        reader.Close()
        If strradiusdet = "" Then
            strradiusdet = "UA"
        End If
        Return strradiusdet
    End Function
    ''' <summary>
    ''' Same as the radius authentication summary but for tbl_radiusaccounting and without the
    ''' management flag, so the text has five fields.
    ''' </summary>
    Private Function functoret_radiusaccountingdetails() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim str_radiusservername, strsharedsecretformat, strshadstext As String
        Dim serverstatus As Boolean
        Dim strnetworkuser As Boolean
        strshadstext = ""
        Dim strradiusdet As String = ""
        Dim sharedsecretformat, serverstat, nwuser As Boolean
        cmd = New OleDbCommand("select * from tbl_radiusaccounting ", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            str_radiusservername = CStr(reader("server_address"))
            strsharedsecretformat = CStr(reader("sharedsecretformat"))
            strshadstext = CStr(reader("sharedscrettext"))
            serverstat = CBool(reader("serverstatus"))
            nwuser = CBool(reader("networkuser"))

            strradiusdet = str_radiusservername + "#" + strsharedsecretformat + "#" + strshadstext + "#" + CStr(serverstat) + "#" + CStr(nwuser)


        End If

        reader.Close()
        If strradiusdet = "" Then
            strradiusdet = "UA"
        End If
        Return strradiusdet
    End Function
    ''' <summary>
    ''' Summarizes the first tbl_ldap row; serverstatus appears in both the second and fourth
    ''' positions, so a matching expected answer carries it twice among its seven fields.
    ''' </summary>
    Private Function functoret_ldapdetails() As String
        Dim strau As String = ""
        Dim reader As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim str_ldapservername, strsharedsecretformat, strshadstext As String
        Dim serverstatus As Boolean
        Dim strsimplebind, struserbsdn, struserattr, struserobjtype As String
        Dim strsimplename As String
        strshadstext = ""
        Dim struserauthdet As String = ""
        cmd = New OleDbCommand("select * from tbl_ldap ", con)

        reader = cmd.ExecuteReader
        If reader.HasRows Then

            reader.Read()
            str_ldapservername = CStr(reader("server_address"))
            serverstatus = CBool(reader("serverstatus"))
            strsimplebind = CStr(reader("simple_bind"))
            struserbsdn = CStr(reader("user_basedn"))
            struserattr = CStr(reader("user_attribute"))
            struserobjtype = CStr(reader("user_object_type"))
            struserauthdet = str_ldapservername + "#" + CStr(serverstatus) + "#" + strsimplebind + "#" + CStr(serverstatus) + "#" + struserbsdn + "#" + struserattr + "#" + struserobjtype


        End If

        reader.Close()
        If struserauthdet = "" Then
            struserauthdet = "UA"
        End If
        Return struserauthdet
    End Function
    ''' <summary>
    ''' Marks the JSON simulator as the device in use; the file itself is not read here.
    ''' </summary>
    Public Sub proctoload_jsonexpfile(ByVal fname As String)
        deviceused = "JSONSimulator"
    End Sub
    ''' <summary>
    ''' Reads the named file from the user_guiconf folder and reports success; the JSON text is not
    ''' parsed or applied to any table here, and an empty name does nothing.
    ''' </summary>
    Public Sub proctoloadjson_lastattemptedconffile(ByVal strconffname As String)
        Dim strjson As String
        Dim jarray As JArray

        If Not (strconffname = "") Then

            ' File.ReadAllText raises FileNotFoundException when the file is missing, so the
            ' success message appears only after the read succeeds.
            strjson = File.ReadAllText(gstrpath + "\user_guiconf\" + strconffname)
            MsgBox("Lab Exercise has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")
        End If

    End Sub
End Module
