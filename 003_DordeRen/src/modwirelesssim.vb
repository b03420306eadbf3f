Imports System.Data.OleDb
Imports System.Collections.Generic

Module modwirelesssim
    ''' <summary>
    ''' Called before any section is read, so that rows from a file are not added on top of earlier
    ''' ones. Each statement runs as its own command on the shared connection con, one after
    ''' another, and if one throws, the statements after it do not run.
    ''' </summary>
    Public Sub delete_table_entries()
        Dim objtblcmd As OleDbCommand
        Dim strdeletecmd As String

        ' "delete * from" removes every row but keeps the table's columns. The loaders later read
        ' column names and types from these emptied tables.
        strdeletecmd = "delete * from tbl_wlans"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_radiusaccounting"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_radiusauthentication"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_radiusauthentication"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_ldap"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_controller_interfacedetails"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        ' tbl_qosprofile is not emptied: its rows stay and only qos_prottype becomes 'NA'.
        ' qos_detailsfromfile later updates these rows by qos_sno instead of inserting, and
        ' functoret_qosprofile_details reports UA while qos_prottype is 'NA'.
        strdeletecmd = "update tbl_qosprofile set qos_prottype='NA'"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_telnetssh"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_tacacsaccounting"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_tacacsauthentication"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_tacacsauthorization"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        ' tbl_localnetusers, tbl_localeap and the three TACACS tables cleared here have no save or
        ' load routine in this module, so after a load they stay empty.
        strdeletecmd = "delete * from tbl_localnetusers"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_localeap"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()

        strdeletecmd = "delete * from tbl_layer3sec"
        objtblcmd = New OleDbCommand(strdeletecmd, con)
        objtblcmd.ExecuteNonQuery()


    End Sub

    ''' <summary>
    ''' Writes the current contents of the eight controller tables into one text file per lab and
    ''' records that file name against the lab. The same StreamWriter is handed to each save_
    ''' routine in turn, and the Using block disposes it even if a save routine throws.
    ''' </summary>
    Public Sub proctosave_wlcconf()
        Dim rwctlinterface As OleDbCommand
        Dim strconfigfname As String
        Dim wlanconfigfilename As String

        ' Example: with gintlabind = 7 the name is wlctemp_labex7.con. A lab always gets the same
        ' name, so saving again replaces that lab's earlier file.
        strconfigfname = "wlctemp_labex" & gintlabind & ".con"

        Dim str10 As String = "update Lab_GUIExercises set lab_conf_filename='" & strconfigfname & "' where labind=" & gintlabind
        rwctlinterface = New OleDbCommand(str10, con)
        rwctlinterface.ExecuteNonQuery()

        wlanconfigfilename = gstrpath & "\user_guiconf\" & strconfigfname
        ' Removes the previous save for this lab before CreateText opens a new, empty file at the
        ' same path.
        If System.IO.File.Exists(wlanconfigfilename) Then System.IO.File.Delete(wlanconfigfilename)
        ' The order of these calls fixes the section order in the file. Each loader stops reading
        ' at the tag of the section written after its own, so reordering the calls means changing
        ' the stop tags in the *_detailsfromfile routines as well.
        Using sw As System.IO.StreamWriter = System.IO.File.CreateText(wlanconfigfilename)
            'call function to save wirelesscontroller tables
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
    ''' Writes the &lt;tbl_wlans&gt; section: a tag line, then for each row one line per column in
    ''' table order, then an EOR line. wlan_detailsfromfile reads it back by position, matching the
    ''' n-th line of a record to the n-th column, so the table layout must be the same at save and
    ''' at load.
    ''' </summary>
    Private Sub save_wlan_details(ByVal sw As System.IO.StreamWriter)

        'wrtie the table name in the file
        sw.WriteLine("<tbl_wlans>")
        ' select * ties the file layout to the table definition, so adding or reordering a column
        ' changes what every later save writes.
        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_wlans ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        ' An empty table writes only the tag line, and the loader then inserts nothing for this
        ' section.
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            ' count walks every column of the current row, from 0 to FieldCount - 1.
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                ' IIf evaluates both branches before the DBNull check picks the text, and a null
                ' and an empty string both leave RowInfo empty. Because the loader turns a blank
                ' line back into DBNull, empty strings come back as nulls after a save and load.
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    ' Non-string values are turned into text by the assignment. A Boolean becomes
                    ' True or False and an Integer 25 becomes 25, which fieldvalue_fromline
                    ' converts back using the column's type.
                    RowInfo = noofcolrdr(count)
                End If
                ' One value per line. A value that itself contains a line break would spread over
                ' several lines and shift every later column of that record when read back.
                sw.WriteLine(RowInfo)
            Next

            ' EOR ends a row. The loader treats any trimmed line beginning with EOR as this
            ' marker, so a value starting with those three letters would also end the record.
            sw.WriteLine("EOR")

        End While
        ' Closes the reader before the next save routine opens another one on the same connection.
        noofcolrdr.Close()
    End Sub
    ''' <summary>
    ''' Writes the &lt;tbl_radiusauthentication&gt; section in the same one-value-per-line,
    ''' EOR-terminated layout as save_wlan_details. radiusauthentication_detailsfromfile reads it
    ''' back and stops at the &lt;tbl_radiusaccounting&gt; tag written right after it.
    ''' </summary>
    Private Sub save_radiusserver_authdetails(ByVal sw As System.IO.StreamWriter)
        'wrtie the table name in the file
        sw.WriteLine("<tbl_radiusauthentication>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_radiusauthentication ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub
    ''' <summary>
    ''' Writes &lt;tbl_radiusaccounting&gt;. Its loader stops at &lt;tbl_ldap&gt;, so this call has
    ''' to stay between the authentication save and the LDAP save.
    ''' </summary>
    Private Sub save_radiusserver_accdetails(ByVal sw As System.IO.StreamWriter)


        'wrtie the table name in the file
        sw.WriteLine("<tbl_radiusaccounting>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_radiusaccounting ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub
    ''' <summary>
    ''' Writes &lt;tbl_ldap&gt; in the shared layout. ldap_detailsfromfile ends this section at the
    ''' &lt;tbl_controller_interfacedetails&gt; tag that follows it.
    ''' </summary>
    Private Sub save_ldap_details(ByVal sw As System.IO.StreamWriter)
        'wrtie the table name in the file
        sw.WriteLine("<tbl_ldap>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_ldap ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub
    ''' <summary>
    ''' Writes &lt;tbl_controller_interfacedetails&gt;. controller_interfacedetailsfromfile reads it
    ''' up to the &lt;tbl_qosprofile&gt; tag written next.
    ''' </summary>
    Private Sub save_controller_interfacedetails(ByVal sw As System.IO.StreamWriter)


        'wrtie the table name in the file
        sw.WriteLine("<tbl_controller_interfacedetails>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_controller_interfacedetails ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub
    ''' <summary>
    ''' Writes every column of every tbl_qosprofile row, but qos_detailsfromfile uses only values 0,
    ''' 2 and 3 of each record: 0 as the qos_sno of the row to update, 2 as the description and 3 as
    ''' the protocol type.
    ''' </summary>
    Private Sub save_qos_details(ByVal sw As System.IO.StreamWriter)


        'wrtie the table name in the file
        sw.WriteLine("<tbl_qosprofile>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_qosprofile ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub
    ''' <summary>
    ''' Writes &lt;tbl_telnetssh&gt;. telnetssh_detailsfromfile takes values 1 to 4 of each record
    ''' as login time, maximum sessions and the two allow flags, so those columns must keep those
    ''' positions in the table.
    ''' </summary>
    Private Sub save_telnetssh(ByVal sw As System.IO.StreamWriter)

        'wrtie the table name in the file
        sw.WriteLine("<tbl_telnetssh>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_telnetssh ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub
    ''' <summary>
    ''' Writes the last section, &lt;tbl_layer3sec&gt;. Its loader has no stop tag and reads to the
    ''' end of the file, so any section added after this one would be read as layer-3 rows.
    ''' </summary>
    Private Sub save_layer3sec(ByVal sw As System.IO.StreamWriter)


        'wrtie the table name in the file
        sw.WriteLine("<tbl_layer3sec>")

        Dim findnoOfcols As OleDbCommand = New OleDbCommand("SELECT * FROM  tbl_layer3sec ", con)
        Dim noofcolrdr As OleDbDataReader
        noofcolrdr = findnoOfcols.ExecuteReader()
        Dim NoOfCols As Integer
        Dim RowInfo As String
        Dim BuildString As String
        Dim count As Integer
        While noofcolrdr.Read()
            NoOfCols = noofcolrdr.FieldCount
            'Reading all field value into string
            'till no of cols
            count = 0
            For count = 0 To NoOfCols - 1
                'check if fieldvalue is null -- in case of wep sharedscret
                'iif not present
                RowInfo = ""
                If CStr(IIf(IsDBNull(noofcolrdr(count)), "", noofcolrdr(count))) <> "" Then
                    RowInfo = noofcolrdr(count)
                End If
                sw.WriteLine(RowInfo)
            Next

            sw.WriteLine("EOR")

        End While
        noofcolrdr.Close()

    End Sub

    ''' <summary>
    ''' Loads the saved configuration for the current lab using the file name that
    ''' functocheck_labattempted returns. An empty name leaves the tables untouched.
    ''' </summary>
    Private Sub proctoloadwlcconfig()
        Dim strconfigfilename As String = ""
        Dim wlanconfigfname As String = ""
        Dim wlan_detailscmd As OleDbCommand

        'call function to get the conf filename if present
        strconfigfilename = functocheck_labattempted()
        If strconfigfilename <> "" Then
            wlanconfigfname = gstrpath & "\user_guiconf\" & strconfigfilename
            ' Every loader except qos_detailsfromfile inserts rows, so without this clearing a
            ' second load would add duplicates.
            delete_table_entries()

            'call functions to add the wirelesslan details
            wlan_detailsfromfile(wlanconfigfname)
            ' This loader and the ones around it each reopen the file and scan from the top to
            ' their own tag. They do not share a read position, and their order only decides which
            ' table is filled first.
            radiusauthentication_detailsfromfile(wlanconfigfname)
            radiusaccounting_detailsfromfile(wlanconfigfname)
            ldap_detailsfromfile(wlanconfigfname)
            controller_interfacedetailsfromfile(wlanconfigfname)
            qos_detailsfromfile(wlanconfigfname)
            telnetssh_detailsfromfile(wlanconfigfname)
            layer3sec_detailsfromfile(wlanconfigfname)

        End If
    End Sub

    Public Sub proctoloadwlc_lastattemptedconffile(ByVal strconffname As String)
        Dim wlanconfigfname As String = ""

        If strconffname <> "" Then
            wlanconfigfname = gstrpath & "\user_guiconf\" & strconffname
            delete_table_entries()

            wlan_detailsfromfile(wlanconfigfname)
            radiusauthentication_detailsfromfile(wlanconfigfname)
            radiusaccounting_detailsfromfile(wlanconfigfname)
            ldap_detailsfromfile(wlanconfigfname)
            controller_interfacedetailsfromfile(wlanconfigfname)
            qos_detailsfromfile(wlanconfigfname)
            telnetssh_detailsfromfile(wlanconfigfname)
            layer3sec_detailsfromfile(wlanconfigfname)
            ' Shown once all eight loaders have returned. The loaders return nothing, so this
            ' message does not depend on how many rows were read.
            MsgBox("Lab Exercise has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")

        End If

    End Sub

    ''' <summary>
    ''' Loads a configuration from a full path given by the caller rather than from the user_guiconf
    ''' folder. It clears the tables unconditionally. If the file does not exist, each loader
    ''' returns at its File.Exists check and the tables stay empty.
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

        ' Sets the shared deviceused field after the loaders return, whether or not the file
        ' existed.
        deviceused = "wlccontroller"

    End Sub


    ''' <summary>
    ''' Reads the named file from the user_guiconf folder into one string with File.ReadAllText,
    ''' which throws if the file is missing, and then shows the success message. An empty name does
    ''' nothing.
    ''' </summary>
    Public Sub proctoloadjson_lastattemptedconffile(ByVal strconffname As String)
        Dim wlanconfigfname As String = ""
        Dim json As String
        If strconffname <> "" Then
            wlanconfigfname = gstrpath & "\user_guiconf\" & strconffname
            ' Reading a JSON using the File's ReadAllText method
            json = System.IO.File.ReadAllText(wlanconfigfname)
            MsgBox("Lab Exercise has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")
        End If

    End Sub

    ''' <summary>
    ''' Sets the shared deviceused field to JSONSimulator.
    ''' </summary>
    Public Sub proctoload_jsonexpfile(ByVal fname As String)
        deviceused = "JSONSimulator"
    End Sub
    ''' <summary>
    ''' Rebuilds tbl_wlans from the &lt;tbl_wlans&gt; section. It scans down to the tag, takes the
    ''' column names and .NET type names from the table itself, then turns each group of lines
    ''' ending in EOR into one parameterised insert. The section ends at the
    ''' &lt;tbl_radiusauthentication&gt; tag or at end of file. The other insert-based loaders
    ''' follow the same steps with their own table and stop tag.
    ''' </summary>
    Private Sub wlan_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim wlan_detailscmd As OleDbCommand
        Dim noofwlanproftables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""

        ' A missing file makes this loader do nothing, leaving the table as delete_table_entries
        ' left it.
        If IO.File.Exists(fname) Then
            Dim line As String
            Dim wlan_columncmd As OleDbCommand
            Dim wlan_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer

            ' Opens the file read-only. The Using block closes the stream even if an insert or a
            ' conversion throws.
            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            ' Skips everything before this section's tag. If the tag is absent, this loop consumes
            ' the whole file, the row loop below never runs and no rows are inserted.
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_wlans>") Then
                    Exit While
                End If
            End While
            'final output of the record
            'get the table column names
            wlan_columncmd = New OleDbCommand("select * from tbl_wlans", con)
            ' Column names and types come from the reader's schema, so they are there even though
            ' the table was just emptied and Read() finds no row.
            wlan_columnrdr = wlan_columncmd.ExecuteReader()
            wlan_columnrdr.Read()
            fldcnt = wlan_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & wlan_columnrdr.GetName(i) & ","
                ' GetFieldType gives the column's .NET type, stored by full name such as
                ' System.Int32 or System.Boolean, for fieldvalue_fromline to resolve with
                ' Type.GetType.
                arrfldtype(i) = wlan_columnrdr.GetFieldType(i).ToString
            Next
            wlan_columnrdr.Close()
            ' Drops the trailing comma the loop left behind: for columns a, b, c the text a,b,c,
            ' becomes a,b,c, which new_rowinsertcmd puts in the insert's column list.
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            Dim rowvalues As New List(Of Object)
            j = 0
            ' Each line is one column value in table order. j counts the position inside the
            ' current record so that the matching type is applied.
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' Stops at the next section's tag, which save_radiusserver_authdetails writes
                ' right after this section.
                If (line = "<tbl_radiusauthentication>") Then Exit While
                ret = InStr(line, "EOR")
                ' InStr returns 1 only when the trimmed line starts with EOR, and then the
                ' collected values become one row. A record must hold as many values as the table
                ' has columns, because new_rowinsertcmd pairs them with fieldnames by position.
                If ret = 1 Then
                    'call row insert command
                    wlan_detailscmd = new_rowinsertcmd("tbl_wlans", fieldnames, rowvalues)
                    wlan_detailscmd.ExecuteNonQuery()
                    ' Clearing the list and resetting j starts the next record again at the first
                    ' column and its type.
                    rowvalues.Clear()
                    j = 0
                Else
                    'get the converted value according to field
                    rowvalues.Add(fieldvalue_fromline(line, arrfldtype(j)))
                    ' j must stay below the column count, which holds for files written by
                    ' save_wlan_details against the same table layout.
                    j = j + 1
                End If
            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Same steps as wlan_detailsfromfile for tbl_radiusauthentication: scan to its tag, read names
    ''' and types from the table, insert one row per EOR, and stop at the
    ''' &lt;tbl_radiusaccounting&gt; tag.
    ''' </summary>
    Private Sub radiusauthentication_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim radiusserverauth_cmd As OleDbCommand
        Dim noofradiustables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""


        If IO.File.Exists(fname) Then
            Dim line As String
            Dim radiusauth_columncmd As OleDbCommand
            Dim radiusauth_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_radiusauthentication>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            radiusauth_columncmd = New OleDbCommand("select * from tbl_radiusauthentication", con)
            radiusauth_columnrdr = radiusauth_columncmd.ExecuteReader()
            radiusauth_columnrdr.Read()
            fldcnt = radiusauth_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & radiusauth_columnrdr.GetName(i) & ","
                arrfldtype(i) = radiusauth_columnrdr.GetFieldType(i).ToString
            Next
            radiusauth_columnrdr.Close()
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            Dim rowvalues As New List(Of Object)
            j = 0
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' This tag is written by save_radiusserver_accdetails straight after the
                ' authentication section.
                If (line = "<tbl_radiusaccounting>") Then Exit While
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    'call row insert command
                    radiusserverauth_cmd = new_rowinsertcmd("tbl_radiusauthentication", fieldnames, rowvalues)
                    radiusserverauth_cmd.ExecuteNonQuery()
                    rowvalues.Clear()
                    j = 0
                Else
                    'get the converted value according to field
                    rowvalues.Add(fieldvalue_fromline(line, arrfldtype(j)))
                    j = j + 1
                End If
            End While
            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Same steps for tbl_radiusaccounting. Rows end at EOR and the section ends at
    ''' &lt;tbl_ldap&gt;, which matches the save order in proctosave_wlcconf.
    ''' </summary>
    Private Sub radiusaccounting_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim radiusserveracc_cmd As OleDbCommand
        Dim noofradiustables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""


        If IO.File.Exists(fname) Then
            Dim line As String
            Dim radiusacc_columncmd As OleDbCommand
            Dim radiusacc_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_radiusaccounting>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            radiusacc_columncmd = New OleDbCommand("select * from tbl_radiusaccounting", con)
            radiusacc_columnrdr = radiusacc_columncmd.ExecuteReader()
            radiusacc_columnrdr.Read()
            fldcnt = radiusacc_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & radiusacc_columnrdr.GetName(i) & ","
                arrfldtype(i) = radiusacc_columnrdr.GetFieldType(i).ToString
            Next
            radiusacc_columnrdr.Close()
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            Dim rowvalues As New List(Of Object)
            j = 0
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' Reaching the LDAP tag ends the accounting rows, and a record still open at this
                ' point is not inserted.
                If (line = "<tbl_ldap>") Then Exit While
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    'call row insert command
                    radiusserveracc_cmd = new_rowinsertcmd("tbl_radiusaccounting", fieldnames, rowvalues)
                    radiusserveracc_cmd.ExecuteNonQuery()
                    rowvalues.Clear()
                    j = 0
                Else
                    'get the converted value according to field
                    rowvalues.Add(fieldvalue_fromline(line, arrfldtype(j)))
                    j = j + 1
                End If
            End While
            sr.Close()
            End Using
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds tbl_ldap with the shared insert pattern, reading from &lt;tbl_ldap&gt; until
    ''' &lt;tbl_controller_interfacedetails&gt;.
    ''' </summary>
    Private Sub ldap_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim ldap_detailscmd As OleDbCommand
        Dim noofaaaacctgtables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""

        If IO.File.Exists(fname) Then
            Dim line As String
            Dim ldap_columncmd As OleDbCommand
            Dim ldap_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_ldap>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            ldap_columncmd = New OleDbCommand("select * from tbl_ldap", con)
            ldap_columnrdr = ldap_columncmd.ExecuteReader()
            ldap_columnrdr.Read()
            fldcnt = ldap_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & ldap_columnrdr.GetName(i) & ","
                arrfldtype(i) = ldap_columnrdr.GetFieldType(i).ToString
            Next
            ldap_columnrdr.Close()
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            Dim rowvalues As New List(Of Object)
            j = 0
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' The controller section follows LDAP in the file, so its tag ends this one.
                If (line = "<tbl_controller_interfacedetails>") Then Exit While
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    'call row insert command
                    ldap_detailscmd = new_rowinsertcmd("tbl_ldap", fieldnames, rowvalues)
                    ldap_detailscmd.ExecuteNonQuery()
                    rowvalues.Clear()
                    j = 0
                Else
                    'get the value as per fieldtype
                    rowvalues.Add(fieldvalue_fromline(line, arrfldtype(j)))
                    j = j + 1
                End If
            End While
            sr.Close()
            End Using
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds tbl_controller_interfacedetails with the shared insert pattern, between its own tag
    ''' and &lt;tbl_qosprofile&gt;.
    ''' </summary>
    Private Sub controller_interfacedetailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim controller_interface_cmd As OleDbCommand
        Dim noofaaaautztables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""



        If IO.File.Exists(fname) Then
            Dim line As String
            Dim ctrl_int_columncmd As OleDbCommand
            Dim ctrl_int_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_controller_interfacedetails>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            ctrl_int_columncmd = New OleDbCommand("select * from tbl_controller_interfacedetails", con)
            ctrl_int_columnrdr = ctrl_int_columncmd.ExecuteReader()
            ctrl_int_columnrdr.Read()
            fldcnt = ctrl_int_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & ctrl_int_columnrdr.GetName(i) & ","
                arrfldtype(i) = ctrl_int_columnrdr.GetFieldType(i).ToString
            Next
            ctrl_int_columnrdr.Close()
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            Dim rowvalues As New List(Of Object)
            j = 0
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' QoS comes next in the file. Its tag ends the interface rows.
                If (line = "<tbl_qosprofile>") Then Exit While
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    'call row insert command
                    controller_interface_cmd = new_rowinsertcmd("tbl_controller_interfacedetails", fieldnames, rowvalues)
                    controller_interface_cmd.ExecuteNonQuery()
                    rowvalues.Clear()
                    j = 0
                Else
                    'get the converted value according to field
                    rowvalues.Add(fieldvalue_fromline(line, arrfldtype(j)))
                    j = j + 1
                End If
            End While
            sr.Close()
            End Using
        End If


    End Sub
    ''' <summary>
    ''' Restores QoS settings by updating rows already in tbl_qosprofile rather than inserting,
    ''' since delete_table_entries keeps those rows. Each saved record is matched to its row by
    ''' qos_sno, and only the description and protocol type are written. A saved qos_sno with no
    ''' matching row changes nothing.
    ''' </summary>
    Private Sub qos_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim qosprofile_cmd As OleDbCommand
        Dim noofaaaautztables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""


        If IO.File.Exists(fname) Then
            Dim line As String
            Dim qos_columncmd As OleDbCommand
            Dim qos_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer
            Dim arrflds() As String
            Dim arrvals() As String
            Dim strdesc As String
            Dim strprot As String
            Dim strprofilename As String
            Dim strcolnames() As String
            Dim qosrecordsno As Integer

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_qosprofile>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            qos_columncmd = New OleDbCommand("select * from tbl_qosprofile", con)
            qos_columnrdr = qos_columncmd.ExecuteReader()
            qos_columnrdr.Read()
            fldcnt = qos_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & qos_columnrdr.GetName(i) & ","
                arrfldtype(i) = qos_columnrdr.GetFieldType(i).ToString
            Next
            qos_columnrdr.Close()
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            ' fieldvalue gathers the current record as text, one value per line-feed separated
            ' slot, and is reset after each EOR.
            j = 0
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' The telnet/SSH section follows QoS in the file, so its tag ends the QoS records.
                If (line = "<tbl_telnetssh>") Then Exit While
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    ' Removes the line feed added after the last value, so Split yields one
                    ' element per value and no empty element at the end.
                    fieldvalue = Microsoft.VisualBasic.Left(fieldvalue, Len(fieldvalue) - 1)
                    'row update..-split the string values of column names and values
                    arrvals = Split(fieldvalue, vbLf)
                    'get the qos record serial no
                    qosrecordsno = arrvals(0)
                    ' The positions follow the column order written by save_qos_details. Value 0
                    ' goes into the Integer qosrecordsno for the where clause, 1 is the profile
                    ' name, 2 the description and 3 the protocol type.
                    strdesc = arrvals(2)
                    ' remove_doubleqotes swaps apostrophes for spaces and trims, so the text can
                    ' sit inside the single-quoted literals of the update below without closing
                    ' them early.
                    strdesc = remove_doubleqotes(strdesc)
                    strprot = arrvals(3)
                    strprot = remove_doubleqotes(strprot)
                    strprofilename = arrvals(1)
                    strprofilename = remove_doubleqotes(strprofilename)
                    strcolnames = Split(fieldnames, ",")
                    ' Description and protocol are embedded as quoted text and the record number
                    ' as a bare number. qos_profname is not part of the update, so each row keeps
                    ' the name it already has.
                    qosprofile_cmd = New OleDbCommand("update tbl_qosprofile set qos_description='" & strdesc & "',qos_prottype='" & strprot & "' where qos_sno=" & qosrecordsno, con)
                    qosprofile_cmd.ExecuteNonQuery()
                    fieldvalue = ""
                    j = 0
                Else
                    'get the value as per fieldtype
                    confstr = configstr(line, arrfldtype(j))
                    ' Each line passes through configstr together with its column's type name, and
                    ' the result is appended with a line feed as separator. The line's position
                    ' within the record decides which column it stands for.
                    fieldvalue = fieldvalue & confstr & vbLf
                    j = j + 1
                End If
            End While
            sr.Close()
            End Using
        End If


    End Sub

    ''' <summary>
    ''' Replaces every apostrophe with a space and trims both ends. For example, " it's voice "
    ''' becomes "it s voice". Double quotes are left as they are.
    ''' </summary>
    Private Function remove_doubleqotes(ByVal strtmp As String) As String
        Dim strcpy As String = ""
        strcpy = strtmp.Replace("'", " ")
        strcpy = Trim(strcpy)

        remove_doubleqotes = strcpy

    End Function
    ''' <summary>
    ''' Restores tbl_telnetssh by building one literal insert per saved record instead of using
    ''' new_rowinsertcmd. Values 1 to 4 of each record become the login time, maximum sessions and
    ''' the two allow flags, and value 0 is not part of the insert.
    ''' </summary>
    Private Sub telnetssh_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim telnetssh_cmd As OleDbCommand
        Dim noofaaaautztables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""

        If IO.File.Exists(fname) Then
            Dim line As String
            Dim tshh_columncmd As OleDbCommand
            Dim tshh_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer
            Dim telnettimeout As Integer
            Dim maxtelnetsessions As Integer
            Dim arrvals() As String
            Dim strcolnames() As String
            Dim boolallownewtelnetsessions As Boolean
            Dim boolallownewsshsessions As Boolean
            Dim strtmp As String

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_telnetssh>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            tshh_columncmd = New OleDbCommand("Select * from tbl_telnetssh", con)
            ' The column types collected from this reader feed configstr for each saved line
            ' below.
            tshh_columnrdr = tshh_columncmd.ExecuteReader()

            ' The schema used below comes from the reader whether or not a row exists.
            tshh_columnrdr.Read() 'read the existing row
            fldcnt = tshh_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & tshh_columnrdr.GetName(i) & ", "
                arrfldtype(i) = tshh_columnrdr.GetFieldType(i).ToString
            Next
            tshh_columnrdr.Close()
            ' fieldnames is built with ", " between names, so this removes only the final space.
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            j = 0
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ' The layer-3 section is last in the file and its tag ends the telnet/SSH records.
                If (line = "<tbl_layer3sec>") Then Exit While
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    ' Values are joined with ", ", so dropping the last character removes only the
                    ' trailing space. The remaining comma makes Split return one extra empty
                    ' element, past index 4.
                    fieldvalue = Microsoft.VisualBasic.Left(fieldvalue, Len(fieldvalue) - 1)
                    'insert the telnet record
                    arrvals = Split(fieldvalue, ",")
                    ' Implicit String-to-Integer conversions. Text that is not numeric throws
                    ' here, and the Using block still closes the file.
                    telnettimeout = arrvals(1)
                    maxtelnetsessions = arrvals(2)
                    strtmp = arrvals(3)
                    strtmp = Trim(strtmp)
                    ' The trimmed text is converted to Boolean, so the True or False written by
                    ' save_telnetssh comes back as the same flag. Other text throws.
                    boolallownewtelnetsessions = strtmp
                    strtmp = arrvals(4)
                    strtmp = Trim(strtmp)
                    boolallownewsshsessions = strtmp
                    ' The Booleans are concatenated as their text, True or False. Only these four
                    ' columns are listed, so any other column of tbl_telnetssh is left to the
                    ' database.
                    telnetssh_cmd = New OleDbCommand("insert into tbl_telnetssh(telnet_logintime,max_telnetsession,allow_newtelnetsession,allow_newsshsession) values(" & telnettimeout & "," & maxtelnetsessions & "," & boolallownewtelnetsessions & "," & boolallownewsshsessions & ")", con)
                    telnetssh_cmd.ExecuteNonQuery()
                    fieldvalue = ""
                    j = 0
                Else
                    'get the value as per fieldtype
                    confstr = configstr(line, arrfldtype(j))
                    ' Appends the converted value with a ", " separator, which the trim and split
                    ' at EOR then undo.
                    fieldvalue = fieldvalue & confstr & ", "
                    j = j + 1
                End If
            End While

            sr.Close()
            End Using
        End If

    End Sub
    ''' <summary>
    ''' Restores tbl_layer3sec like the other insert-based loaders, except that this section is last
    ''' in the file, so the row loop has no stop tag.
    ''' </summary>
    Private Sub layer3sec_detailsfromfile(ByVal fname As String)
        Dim fieldnames As String = ""
        Dim fieldvalue As String = ""
        Dim layer3sec_cmd As OleDbCommand
        Dim noofaaaautztables As Integer
        Dim blnfieldvalue(,) As String
        Dim i As Integer
        Dim j As Integer
        Dim tblfldvalue() As String
        Dim confstr As String = ""

        If IO.File.Exists(fname) Then
            Dim line As String
            Dim layer3_columncmd As OleDbCommand
            Dim layer3_columnrdr As OleDbDataReader
            Dim fldcnt As Integer
            Dim arrfldtype() As String
            Dim m As Integer
            Dim ret As Integer

            Using objfstream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(objfstream)
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                If (line = "<tbl_layer3sec>") Then
                    Exit While
                End If

            End While
            'final output of the record
            'get the table column names
            layer3_columncmd = New OleDbCommand("Select * from tbl_layer3sec", con)
            layer3_columnrdr = layer3_columncmd.ExecuteReader()
            layer3_columnrdr.Read() 'read the existing row
            fldcnt = layer3_columnrdr.FieldCount - 1
            'gettheinfo of each field 
            ReDim arrfldtype(fldcnt)
            For i = 0 To fldcnt
                'assign the field names to the string
                fieldnames = fieldnames & layer3_columnrdr.GetName(i) & ","
                arrfldtype(i) = layer3_columnrdr.GetFieldType(i).ToString
            Next
            layer3_columnrdr.Close()
            fieldnames = Microsoft.VisualBasic.Left(fieldnames, Len(fieldnames) - 1)
            Dim rowvalues As New List(Of Object)
            j = 0
            ' Every remaining line belongs to this section. A record that reaches end of file
            ' without a closing EOR is not inserted.
            While sr.Peek <> -1
                line = sr.ReadLine
                line = Trim(line)
                ret = InStr(line, "EOR")
                If ret = 1 Then
                    'call row insert command
                    layer3sec_cmd = new_rowinsertcmd("tbl_layer3sec", fieldnames, rowvalues)
                    layer3sec_cmd.ExecuteNonQuery()
                    rowvalues.Clear()
                    j = 0
                Else
                    'get the value as per fieldtype
                    rowvalues.Add(fieldvalue_fromline(line, arrfldtype(j)))
                    j = j + 1
                End If
            End While

            sr.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Turns one saved line back into a value of the column's type for a parameterised insert. For
    ''' example, ("25", "System.Int32") gives the Integer 25, ("True", "System.Boolean") gives True,
    ''' and an empty line gives DBNull whatever the type.
    ''' </summary>
    Private Function fieldvalue_fromline(ByVal line As String, ByVal fldtype As String) As Object
        ' Type.GetType resolves core type names such as System.Int32. A name it cannot resolve
        ' gives Nothing instead of throwing.
        Dim fldsystype As Type = Type.GetType(fldtype)
        If line = "" Then Return DBNull.Value
        ' When the type is unresolved or is String, the text is returned unchanged and the OleDb
        ' provider converts it on insert.
        If fldsystype Is Nothing OrElse fldsystype Is GetType(String) Then Return line
        ' Convert.ChangeType parses with the current culture. Text that does not parse for the
        ' type throws and stops the load of the current section.
        Return Convert.ChangeType(line, fldsystype)
    End Function

    Private Function new_rowinsertcmd(ByVal tblname As String, ByVal fieldnames As String, ByVal rowvalues As List(Of Object)) As OleDbCommand
        Dim placeholders As New List(Of String)
        Dim rowinsertcmd As New OleDbCommand()
        For Each rowvalue As Object In rowvalues
            placeholders.Add("?")
            ' AddWithValue infers each parameter's type from the runtime value, and DBNull.Value
            ' binds as a null.
            rowinsertcmd.Parameters.AddWithValue("@p" & placeholders.Count, rowvalue)
        Next
        ' Table and column names are concatenated into the text. Only the values travel as
        ' parameters.
        rowinsertcmd.CommandText = "insert into " & tblname & "(" & fieldnames & ") values(" & String.Join(",", placeholders) & ")"
        ' The command uses the module's shared connection con, which has to be open when the
        ' caller runs ExecuteNonQuery.
        rowinsertcmd.Connection = con
        Return rowinsertcmd
    End Function

    Private Function check_configurationfile_exists(ByVal strconfigfname As String) As Boolean
        Dim strconfigfilename As String
        strconfigfilename = gstrpath & "\user_guiconf\" & strconfigfname
        If IO.File.Exists(strconfigfilename) Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Grades the current lab. For each expected answer of lab gintlabind in LabGUI_CorAnswers, it
    ''' finds which controller table the answer concerns, builds a #-separated text from that
    ''' table's first row, and compares it case-insensitively with the stored answer. A match marks
    ''' the answer in two tables, and once every answer of the lab is marked, update_labanswerstable
    ''' records lab success.
    ''' </summary>
    Public Sub checkfor_wirelessuseranswers()
        Dim useranscmd As OleDbCommand
        Dim conftype, confstr As String
        Dim corans As String
        Dim tblname As String
        Dim useranstext As String = ""
        Dim blnanswer As Boolean
        Dim objdatatable As New DataTable
        Dim objDataa As OleDbDataAdapter

        ' Reset at the start. Only update_labanswerstable sets it to True again, and only on the
        ' call that first flips Lab_GUIAnswers.labsuccess.
        gblnlabsuccess = False

        'wlan config table
        objDataa = New OleDbDataAdapter("Select * from LabGUI_CorAnswers where labind=" & gintlabind, con)
        ' Filling a DataTable reads all answer rows up front, so no reader stays open on con while
        ' the loop runs its own lookups and updates.
        objDataa.Fill(objdatatable)

        For Each fldrow As DataRow In objdatatable.Rows

            conftype = fldrow("labconftype")
            ' labconftype is both the key matched against tbl_wirelesscontroller_corans.fieldtype
            ' and, for tbl_wlans, the selector passed to functoret_wlantable_details. For example,
            ' newwlan compares profile name and SSID.
            tblname = functoret_wlctabletype(conftype)
            corans = fldrow("corans")

            'check for the type of config table
            If tblname = "tbl_wlans" Then
                useranstext = functoret_wlantable_details(conftype)

            ElseIf tblname = "tbl_qosprofile" Then
                useranstext = functoret_qosprofile_details()
            ElseIf tblname = "tbl_controller_interfacedetails" Then
                useranstext = functoret_controller_interfacedetails()
            ElseIf tblname = "tbl_radiusauthentication" Then
                useranstext = functoret_radiusauthenticationdetails()
            ElseIf tblname = "tbl_radiusaccounting" Then
                useranstext = functoret_radiusaccountingdetails()
            ElseIf tblname = "tbl_ldap" Then
                useranstext = functoret_ldapdetails()
            ElseIf tblname = "tbl_telnetssh" Then
                useranstext = functoret_telnetsshdetails()
            ElseIf tblname = "tbl_layer3sec" Then
                useranstext = functoret_layer3sec()
            Else
                ' An unknown table name, including the empty string returned when no
                ' tbl_wirelesscontroller_corans row matches, skips this answer without changing
                ' anything.
                Continue For
            End If

            'now do the string comparison if true then update sucess in the table for that record
            If UCase(useranstext) = UCase(corans) Then
                ' UCase makes the comparison case-insensitive, so PROF#SSID equals prof#ssid. Each
                ' builder returns UA when its table has no row, so a stored answer of UA matches
                ' an empty table.
                blnanswer = True
                ' The Boolean is concatenated as True. Parameters are positional, so @useranstext
                ' is added before @corans to match the two ? marks in order.
                useranscmd = New OleDbCommand("update tbl_wirelesscontroller_corans Set userans=" & blnanswer & ",useranstext=? where labind=" & gintlabind & " and corans=?", con)
                useranscmd.Parameters.AddWithValue("@useranstext", useranstext)
                useranscmd.Parameters.AddWithValue("@corans", corans)
                useranscmd.ExecuteNonQuery()
                'also update the answers in the answers table so that result view is easier
                Dim useranswercmd As OleDbCommand = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and corans=?", con)
                ' Marks the answer row itself. checkfor_corans counts these userans flags.
                useranswercmd.Parameters.AddWithValue("@corans", corans)
                useranswercmd.ExecuteNonQuery()

                'check if all answers are fullfilled
                If checkfor_corans() = True Then
                    ' Runs after each match, so it can be called several times in one pass.
                    ' update_labanswerstable writes only while labsuccess is still false.
                    update_labanswerstable()
                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Same grading as checkfor_wirelessuseranswers, but the answer rows come through an
    ''' OleDbDataReader that stays open on con while the lookups and updates for each row run. The
    ''' reader is closed only after the loop.
    ''' </summary>
    Public Sub checkfor_wirelessuseranswers1()
        'checks for wireless user answers for the found entry in the user
        'controller table
        'and then calls for the functions to check and update

        Dim useranscmd As OleDbCommand
        Dim checkeduseranscmd As OleDbCommand
        Dim useranswerrdr As OleDbDataReader
        Dim confftype, confstr As String
        Dim fetchansrdr As OleDbDataReader
        Dim corans As String
        Dim tblname As String
        Dim useranstext As String = ""
        Dim blnanswer As Boolean
        Dim labind As Integer

        gblnlabsuccess = False

        'wlan config table
        checkeduseranscmd = New OleDbCommand("Select * from LabGUI_CorAnswers where labind=" & gintlabind, con)
        ' With no answer rows the loop body never runs, and gblnlabsuccess stays False.
        fetchansrdr = checkeduseranscmd.ExecuteReader()
        'check if any rows are returned -- no rows but empty table
        'in that case do nothing
        Do While fetchansrdr.Read()
            'read corrent answers into a reader
            'check for the type of table
            confftype = fetchansrdr("labconftype")
            tblname = functoret_wlctabletype(confftype)
            corans = fetchansrdr("corans")

            'check for the type of config table
            If tblname = "tbl_wlans" Then
                useranstext = functoret_wlantable_details(confftype)

            ElseIf tblname = "tbl_qosprofile" Then
                useranstext = functoret_qosprofile_details()
            ElseIf tblname = "tbl_controller_interfacedetails" Then
                useranstext = functoret_controller_interfacedetails()
            ElseIf tblname = "tbl_radiusauthentication" Then
                useranstext = functoret_radiusauthenticationdetails()
            ElseIf tblname = "tbl_radiusaccounting" Then
                useranstext = functoret_radiusaccountingdetails()
            ElseIf tblname = "tbl_ldap" Then
                useranstext = functoret_ldapdetails()
            ElseIf tblname = "tbl_telnetssh" Then
                useranstext = functoret_telnetsshdetails()
            ElseIf tblname = "tbl_layer3sec" Then
                useranstext = functoret_layer3sec()
            Else
                ' Unknown or unmatched answer types move on to the next answer row without any
                ' update.
                Continue Do
            End If

            'now do the string comparison if true then update sucess in the table for that record
            If UCase(useranstext) = UCase(corans) Then
                blnanswer = True
                useranscmd = New OleDbCommand("update tbl_wirelesscontroller_corans Set userans=" & blnanswer & ",useranstext=? where labind=" & gintlabind & " and corans=?", con)
                useranscmd.Parameters.AddWithValue("@useranstext", useranstext)
                useranscmd.Parameters.AddWithValue("@corans", corans)
                useranscmd.ExecuteNonQuery()
                'also update the answers in the answers table so that result view is easier
                Dim useranswercmd As OleDbCommand = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and corans=?", con)
                useranswercmd.Parameters.AddWithValue("@corans", corans)
                useranswercmd.ExecuteNonQuery()

                'check if all answers are fullfilled
                If checkfor_corans() = True Then
                    update_labanswerstable()
                End If
            End If

        Loop
        fetchansrdr.Close()

    End Sub
    ''' <summary>
    ''' Builds the telnet/SSH answer text from the first row of tbl_telnetssh as
    ''' logintime#maxsessions#flag#flag, for example 5#3#Yes#No. It returns UA when the table is
    ''' empty.
    ''' </summary>
    Private Function functoret_telnetsshdetails() As String
        Dim telnetsshrdr As OleDbDataReader

        Dim telnetsshcmd As OleDbCommand
        Dim wirelesscontroller_userscmd As OleDbCommand
        Dim confstr As String = ""
        Dim blnfieldvalue As Boolean
        Dim blnnewtelnetsession As Boolean
        Dim blnnewsshsession As Boolean
        Dim telopt_blnnewtelnetsession As String = ""
        Dim telopt_blnnewsshsession As String = ""
        Dim tmpstr As String = ""

        telnetsshcmd = New OleDbCommand("select * from tbl_telnetssh", con)
        telnetsshrdr = telnetsshcmd.ExecuteReader()
        If telnetsshrdr.HasRows Then
            telnetsshrdr.Read()
            Dim telnettimeout As Integer
            Dim maxtelnetsession As Integer

            telnettimeout = telnetsshrdr("telnet_logintime")
            maxtelnetsession = telnetsshrdr("max_telnetsession")
            blnnewtelnetsession = telnetsshrdr("allow_newtelnetsession")
            blnnewsshsession = telnetsshrdr("allow_newsshsession")
            ' Unlike the other builders, the allow flags are rendered as Yes or No rather than
            ' True or False, so stored answers for this table use those words.
            If blnnewtelnetsession = True Then
                telopt_blnnewtelnetsession = "Yes"
            Else
                telopt_blnnewtelnetsession = "No"
            End If

            If blnnewsshsession = True Then
                telopt_blnnewsshsession = "Yes"
            Else
                telopt_blnnewsshsession = "No"
            End If

            confstr = telnettimeout & "#" & maxtelnetsession & "#" & telopt_blnnewtelnetsession & "#" & telopt_blnnewsshsession

        End If
        telnetsshrdr.Close()
        ' UA stands for an empty table here, as in the other builders.
        If confstr = "" Then confstr = "UA"
        functoret_telnetsshdetails = confstr

    End Function



    ''' <summary>
    ''' Answer text for layer-3 security from the first tbl_layer3sec row: profile name, webpolicy
    ''' and layer3authentication joined with #, for example guest#True#False. It returns UA when the
    ''' table is empty.
    ''' </summary>
    Private Function functoret_layer3sec() As String
        Dim layer3rdr As OleDbDataReader
        Dim layer3cmd As OleDbCommand
        Dim confstr As String = ""
        Dim blnlayer3netuser As Boolean
        Dim blnwebconsent As Boolean
        Dim txtlayer3netuser As String = ""
        Dim txtloginpage As String = ""
        Dim txtsuccesspage As String = ""
        Dim txtconsentonlypage As String = ""
        Dim txtunreachablepage As String = ""
        Dim txtsleepingclientpage As String = ""
        Dim layer3secnetprofname As String = ""

        layer3cmd = New OleDbCommand("select * from tbl_layer3sec", con)
        layer3rdr = layer3cmd.ExecuteReader()
        If layer3rdr.HasRows Then
            layer3rdr.Read()
            layer3secnetprofname = layer3rdr("wlanprofname")
            blnwebconsent = layer3rdr("webpolicy")
            blnlayer3netuser = layer3rdr("layer3authentication")
            ' The Booleans concatenate as True or False. Case does not matter, because the caller
            ' compares with UCase.
            confstr = layer3secnetprofname & "#" & blnwebconsent & "#" & blnlayer3netuser
        End If
        layer3rdr.Close()
        If confstr = "" Then confstr = "UA"
        functoret_layer3sec = confstr

    End Function

    ''' <summary>
    ''' Finds which configuration table an answer type belongs to. The first
    ''' tbl_wlesscontroller_corans row for this lab whose fieldtype equals the trimmed input
    ''' supplies tblname, and no match returns an empty string.
    ''' </summary>
    Private Function functoret_wlctabletype(ByVal strfldtype As String) As String
        Dim wirelesscontrollercmd As OleDbCommand
        Dim wirelesscontrollerrdr As OleDbDataReader
        Dim wirelesscontroller_tblname As String = ""

        strfldtype = Trim(strfldtype)
        ' fieldtype goes in as a parameter, while labind is concatenated as a number.
        wirelesscontrollercmd = New OleDbCommand("select * from tbl_wirelesscontroller_corans where labind=" & gintlabind & " and fieldtype=?", con)
        wirelesscontrollercmd.Parameters.AddWithValue("@fieldtype", strfldtype)
        wirelesscontrollerrdr = wirelesscontrollercmd.ExecuteReader()
        If wirelesscontrollerrdr.HasRows Then
            wirelesscontrollerrdr.Read()
            wirelesscontroller_tblname = wirelesscontrollerrdr("tblname")
        End If
        wirelesscontrollerrdr.Close()
        functoret_wlctabletype = wirelesscontroller_tblname

    End Function

    ''' <summary>
    ''' Sets Lab_GUIAnswers.labsuccess to yes for the current lab and gblnlabsuccess to True, but
    ''' only if labsuccess was not already true. Repeated calls after the lab is passed change
    ''' nothing.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim useranswercmd As OleDbCommand
        Dim answerrdr As OleDbDataReader
        Dim blnlabsuccess As Boolean

        useranswercmd = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind, con)
        answerrdr = useranswercmd.ExecuteReader()
        ' With no row for the lab, blnlabsuccess keeps its default False, so the update below
        ' still runs and gblnlabsuccess becomes True even though no row changes.
        If answerrdr.HasRows Then
            answerrdr.Read()
            blnlabsuccess = answerrdr.Item(0)
        End If
        answerrdr.Close()

        'if not present then update the answer
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            useranswercmd = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=" & gintlabind, con)
            useranswercmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' True when every LabGUI_CorAnswers row of the current lab has userans set. Four rows with
    ''' four marked gives True, and four with three marked gives False. A lab with no rows gives 0 =
    ''' 0 and so True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim corans_totcountcmd As OleDbCommand
        Dim corans_trueansrdr As OleDbDataReader
        Dim total As Integer
        Dim totaltrue As Integer

        corans_totcountcmd = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=" & gintlabind, con)
        corans_trueansrdr = corans_totcountcmd.ExecuteReader()
        corans_trueansrdr.Read()
        total = corans_trueansrdr.Item(0)
        corans_trueansrdr.Close()

        ' yes is the Access literal for a true Yes/No value.
        corans_totcountcmd = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans=yes", con)
        corans_trueansrdr = corans_totcountcmd.ExecuteReader()
        corans_trueansrdr.Read()
        totaltrue = corans_trueansrdr.Item(0)
        corans_trueansrdr.Close()

        ' Both counts are taken fresh, so answers marked earlier in the same grading pass are
        ' included.
        If total = totaltrue Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If

    End Function

    ''' <summary>
    ''' Builds the wlans answer text from the first row of tbl_wlans. strfldname picks which columns
    ''' go in, in a fixed order joined with #. For example, maxclients with profile p, SSID s and
    ''' maxallowclient 25 gives p#s#25, and enabledisable gives p#s#True or p#s#False. An unknown
    ''' strfldname or an empty table gives UA.
    ''' </summary>
    Private Function functoret_wlantable_details(ByVal strfldname As String) As String
        Dim wlanprofile_table As OleDbDataReader

        Dim useranscmd As OleDbCommand
        Dim useranstext As String = ""

        Dim profilename As String
        Dim SSID As String

        Dim blnwpa2policy As Boolean
        Dim blnstatus As Boolean
        Dim authkeymgmt As String
        Dim pskformat As String
        Dim pskvalue As String
        Dim maxclientallowed As Integer
        Dim wpa2encryption As String
        Dim radiusauthserv1 As String
        Dim radiusaccservv1 As String
        Dim interfacegroup As String
        Dim layer2security As String
        Dim blnfieldvalue As Boolean
        Dim radiusserverauth As Boolean
        Dim radiusservacc As Boolean

        ' Only the first row is read in every branch, so with several WLANs in the table only the
        ' first is compared.
        wlanprofile_table = New OleDbCommand("select * from tbl_wlans ", con).ExecuteReader
        'here if new wlan then if thru strfldname
        If strfldname = "newwlan" Then 'wlan profname and ssid
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                SSID = wlanprofile_table("wlanSSID")
                profilename = wlanprofile_table("wlanprofname")
                useranstext = profilename & "#" & SSID
            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "wlanpsk" Then 'wpa2 encr key
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                blnwpa2policy = wlanprofile_table("wpa2policy")
                blnstatus = wlanprofile_table("wlanstatus")
                authkeymgmt = wlanprofile_table("authkeymgmt")
                pskformat = wlanprofile_table("pskformat")
                pskvalue = wlanprofile_table("pskvalue")
                ' This text starts with the status and carries no profile name or SSID:
                ' status#wpa2policy#authkeymgmt#pskformat#pskvalue.
                useranstext = blnstatus & "#" & blnwpa2policy & "#" & authkeymgmt & "#" & pskformat & "#" & pskvalue

            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "enabledisable" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                blnstatus = wlanprofile_table("wlanstatus")
                useranstext = profilename & "#" & SSID & "#" & blnstatus
            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "maxclients" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                maxclientallowed = wlanprofile_table("maxallowclient")
                useranstext = profilename & "#" & SSID & "#" & maxclientallowed
            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "wlcnoauth" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                blnstatus = wlanprofile_table("wlanstatus")
                layer2security = wlanprofile_table("layer2security")
                useranstext = profilename & "#" & SSID & "#" & blnstatus & "#" & layer2security
            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "wlanaaaauthserv" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                wpa2encryption = wlanprofile_table("wpa2encryption")
                radiusserverauth = wlanprofile_table("radiusauth")
                blnstatus = wlanprofile_table("wlanstatus")
                radiusauthserv1 = wlanprofile_table("radiusauthserv1")

                ' Ends with the authentication server name followed by the radiusauth flag as True
                ' or False.
                useranstext = profilename & "#" & SSID & "#" & blnstatus & "#" & wpa2encryption & "#" & radiusauthserv1 & "#" & radiusserverauth

            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "wlanaaaaccserv" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                wpa2encryption = wlanprofile_table("wpa2encryption")
                radiusservacc = wlanprofile_table("radiusacc")
                blnstatus = wlanprofile_table("wlanstatus")
                radiusaccservv1 = wlanprofile_table("radiusaccserv1")

                ' Mirrors the authentication branch using radiusaccserv1 and the radiusacc flag.
                useranstext = profilename & "#" & SSID & "#" & blnstatus & "#" & wpa2encryption & "#" & radiusaccservv1 & "#" & radiusservacc
            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "wlaninterfacegroup" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                blnstatus = wlanprofile_table("wlanstatus")
                interfacegroup = wlanprofile_table("interfacegroup")

                useranstext = profilename & "#" & SSID & "#" & blnstatus & "#" & interfacegroup
            End If
            wlanprofile_table.Close()
        ElseIf strfldname = "sessiontimeout" Then
            If wlanprofile_table.HasRows Then
                wlanprofile_table.Read()
                profilename = wlanprofile_table("wlanprofname")
                SSID = wlanprofile_table("wlanSSID")
                ' sessiontimeout builds the same profile#SSID#maxallowclient text as the
                ' maxclients branch.
                maxclientallowed = wlanprofile_table("maxallowclient")
                useranstext = profilename & "#" & SSID & "#" & maxclientallowed
            End If
            wlanprofile_table.Close()
        End If
        ' Also covers a strfldname that matches none of the branches above.
        If useranstext = "" Then useranstext = "UA"
        functoret_wlantable_details = useranstext

    End Function

    ''' <summary>
    ''' QoS answer text from the first tbl_qosprofile row as trimmed name#description#protocol type.
    ''' A protocol type of NA, which delete_table_entries resets it to, or an empty one gives UA, so
    ''' this answer only matches once a protocol has been set.
    ''' </summary>
    Private Function functoret_qosprofile_details() As String
        Dim qosprofile_table As OleDbDataReader
        Dim wcqosproflecmd As OleDbCommand
        Dim confstr As String = ""
        Dim qosprofile_name As String = ""
        Dim qosprofile_desc As String = ""
        Dim qosprofile_prot As String = ""

        wcqosproflecmd = New OleDbCommand("select * from tbl_qosprofile ", con)
        qosprofile_table = wcqosproflecmd.ExecuteReader()
        If qosprofile_table.HasRows Then
            qosprofile_table.Read()
            qosprofile_name = qosprofile_table("qos_profname")
            qosprofile_name = Trim(qosprofile_name)
            qosprofile_desc = qosprofile_table("qos_description")
            qosprofile_prot = qosprofile_table("qos_prottype")
            If qosprofile_prot <> "NA" And qosprofile_prot <> "" Then
                confstr = qosprofile_name & "#" & qosprofile_desc & "#" & qosprofile_prot
            Else
                confstr = "UA"
            End If
        End If
        qosprofile_table.Close()
        If confstr = "" Then confstr = "UA"
        functoret_qosprofile_details = confstr


    End Function
    ''' <summary>
    ''' Interface answer text from the first tbl_controller_interfacedetails row:
    ''' name#vlan#ip#netmask#gateway#primary DHCP#secondary DHCP. The VLAN passes through an
    ''' Integer, so 10 appears as 10.
    ''' </summary>
    Private Function functoret_controller_interfacedetails() As String
        Dim controller_interfacedetailsrdr As OleDbDataReader
        Dim controller_interfacedetailscmd As OleDbCommand
        Dim confstr As String = ""
        Dim interface_name As String
        Dim interface_vlan As Integer
        Dim interface_ip As String
        Dim interface_netmask As String
        Dim interface_gateway As String
        Dim primarydhcpserver As String
        Dim secdhcpserver As String

        controller_interfacedetailscmd = New OleDbCommand("select * from tbl_controller_interfacedetails", con)
        controller_interfacedetailsrdr = controller_interfacedetailscmd.ExecuteReader()
        If controller_interfacedetailsrdr.HasRows Then
            controller_interfacedetailsrdr.Read()
            interface_name = controller_interfacedetailsrdr("int_name")
            interface_vlan = controller_interfacedetailsrdr("vlan_identifier")
            interface_ip = controller_interfacedetailsrdr("ip_add")
            interface_netmask = controller_interfacedetailsrdr("net_mask")
            interface_gateway = controller_interfacedetailsrdr("gateway")
            primarydhcpserver = controller_interfacedetailsrdr("primarydhcpserver")
            secdhcpserver = controller_interfacedetailsrdr("secdhcpserver")
            confstr = interface_name & "#" & interface_vlan & "#" & interface_ip & "#" & interface_netmask & "#" & interface_gateway & "#" & primarydhcpserver & "#" & secdhcpserver
        End If
        controller_interfacedetailsrdr.Close()
        If confstr = "" Then confstr = "UA"
        functoret_controller_interfacedetails = confstr

    End Function
    ''' <summary>
    ''' RADIUS authentication answer text from the first row: address#secret format#secret
    ''' text#server status#network user#management, with the three flags as True or False.
    ''' </summary>
    Private Function functoret_radiusauthenticationdetails() As String
        Dim radauthentrdr As OleDbDataReader
        Dim radauthentcmd As OleDbCommand
        Dim confstr As String = ""
        Dim radiusauth_ipaddress As String
        Dim radiusauth_format As String
        Dim radiusshared_txt As String
        Dim blnradiusstatus As Boolean
        Dim netuserblnval As Boolean
        Dim managementblnval As Boolean

        radauthentcmd = New OleDbCommand("select * from tbl_radiusauthentication ", con)
        radauthentrdr = radauthentcmd.ExecuteReader()
        If radauthentrdr.HasRows Then
            radauthentrdr.Read()
            radiusauth_ipaddress = radauthentrdr("server_address")
            radiusauth_format = radauthentrdr("sharedsecretformat")
            radiusshared_txt = radauthentrdr("sharedscrettext")
            blnradiusstatus = radauthentrdr("serverstatus")
            netuserblnval = radauthentrdr("networkuser")
            managementblnval = radauthentrdr("management")
            confstr = radiusauth_ipaddress & "#" & radiusauth_format & "#" & radiusshared_txt & "#" & blnradiusstatus & "#" & netuserblnval & "#" & managementblnval

        End If
        radauthentrdr.Close()
        If confstr = "" Then confstr = "UA"
        functoret_radiusauthenticationdetails = confstr

    End Function

    ''' <summary>
    ''' RADIUS accounting uses the same first five fields as authentication, with no management flag
    ''' at the end.
    ''' </summary>
    Private Function functoret_radiusaccountingdetails() As String
        Dim radauthentrdr As OleDbDataReader
        Dim radauthentcmd As OleDbCommand
        Dim confstr As String = ""
        Dim radiusauth_ipaddress As String
        Dim radiusauth_format As String
        Dim radiusshared_txt As String
        Dim blnradiusstatus As Boolean
        Dim netuserblnval As Boolean

        radauthentcmd = New OleDbCommand("select * from tbl_radiusaccounting ", con)
        radauthentrdr = radauthentcmd.ExecuteReader()
        If radauthentrdr.HasRows Then
            radauthentrdr.Read()
            radiusauth_ipaddress = radauthentrdr("server_address")
            radiusauth_format = radauthentrdr("sharedsecretformat")
            radiusshared_txt = radauthentrdr("sharedscrettext")
            blnradiusstatus = radauthentrdr("serverstatus")
            netuserblnval = radauthentrdr("networkuser")
            confstr = radiusauth_ipaddress & "#" & radiusauth_format & "#" & radiusshared_txt & "#" & blnradiusstatus & "#" & netuserblnval

        End If
        radauthentrdr.Close()
        If confstr = "" Then confstr = "UA"
        functoret_radiusaccountingdetails = confstr

    End Function
    ''' <summary>
    ''' LDAP answer text from the first tbl_ldap row. serverstatus appears twice, second and fourth,
    ''' so a stored answer repeats it: address#status#bind#status#base DN#attribute#object type.
    ''' </summary>
    Private Function functoret_ldapdetails() As String
        Dim ldaprdr As OleDbDataReader
        Dim ldapcmd As OleDbCommand
        Dim confstr As String = ""
        Dim ldap_ipaddress As String
        Dim blnstatus As Boolean
        Dim simplebind As String
        Dim userbasedn As String
        Dim userattributename As String
        Dim userobjtype As String

        ldapcmd = New OleDbCommand("select * from tbl_ldap ", con)
        ldaprdr = ldapcmd.ExecuteReader()
        If ldaprdr.HasRows Then
            ldaprdr.Read()
            ldap_ipaddress = ldaprdr("server_address")
            blnstatus = ldaprdr("serverstatus")
            simplebind = ldaprdr("simple_bind")
            userbasedn = ldaprdr("user_basedn")
            userattributename = ldaprdr("user_attribute")
            userobjtype = ldaprdr("user_object_type")
            confstr = ldap_ipaddress & "#" & blnstatus & "#" & simplebind & "#" & blnstatus & "#" & userbasedn & "#" & userattributename & "#" & userobjtype
        End If
        ldaprdr.Close()
        If confstr = "" Then confstr = "UA"
        functoret_ldapdetails = confstr

    End Function

End Module
