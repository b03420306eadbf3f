Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Math
Imports System.IO
Imports System.Object


Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form


#Region "Procedure for Routefile_fromfile_system restoration"

    ''' <summary>
    ''' Rebuilds rows of the table named by tbl_nat_inout from the "nat mapping" section of the
    ''' saved file. Each line holds one value, in column order; a line starting with "EOR" closes a
    ''' row, and the "Access list" header ends the section. Values are written by UPDATE rather than
    ''' a single INSERT, so a temporary rec_index column is added to address the row being filled
    ''' and is dropped again in the Finally block. Existing rows are kept, and nothing happens when
    ''' the file does not exist.
    ''' </summary>
    Public Sub natmap_fromfile(ByVal fname As String)

        Dim strng As String
        Dim regcnt As Integer
        Dim rec_index_val As Integer
        Dim ocdr As OleDb.OleDbDataReader
        Dim fld_col As Integer
        Dim fld_nam As String

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)

            ' Skips everything up to and including the section header, leaving the reader on the
            ' first value line. If the header is absent, this loop reads to end of file and the
            ' value loop below reads nothing.
            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "nat mapping" Then

                    Exit Do

                End If

            Loop

            regcnt = 0
            rec_index_val = 0

            ' The added column goes after the existing ones, so the schema read below lists it
            ' last, and the file's values fill the original columns in their table order.
            Dim ocmd As New OleDb.OleDbCommand("ALTER TABLE " & tbl_nat_inout & " ADD COLUMN rec_index NUMBER ", con)

            ocmd.ExecuteNonQuery()

            Try

            ' Row 1 is inserted up front as an empty row carrying only its rec_index, ready to
            ' take the first record's values.
            rec_index_val = rec_index_val + 1

            Dim icm As New OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (rec_index) VALUES (" & rec_index_val & ")", con)

            icm.ExecuteNonQuery()

            ' Only the column names are needed from this reader. They are fetched by position with
            ' GetName as values arrive, which is why it stays open for the whole loop.
            Dim ocm3 As New OleDb.OleDbCommand("select * from " & tbl_nat_inout & " ", con)

            ocdr = ocm3.ExecuteReader()

            ocdr.Read()

            ' fld_col counts rec_index as well. Any value lines beyond fld_col in one record are
            ' skipped until the next EOR resets regcnt.
            fld_col = ocdr.FieldCount

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Access list" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    ' InStr returning 1 means the trimmed line begins with "EOR". Worked example:
                    ' the lines "a", "b", "EOR", "c", "d", "EOR", "Access list" fill row 1 with
                    ' (a, b) and row 2 with (c, d), and the second EOR also inserts an empty row
                    ' 3.
                    regcnt = 0

                    rec_index_val = rec_index_val + 1

                    Dim ins_rec_index As New OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (rec_index) VALUES (" & rec_index_val & ")", con)

                    ins_rec_index.ExecuteNonQuery()

                ElseIf regcnt < fld_col Then

                    fld_nam = ocdr.GetName(regcnt)

                    ' True and False go into the SQL text as bare literals so the database stores
                    ' them as booleans. Every other value is passed through the ? parameter as a
                    ' string and left to the provider to convert to the column's type.
                    If strng = "True" Or strng = "False" Then

                        Dim ucm1 As New OleDb.OleDbCommand("UPDATE " & tbl_nat_inout & " SET " & fld_nam & "  = " & strng & " " & "WHERE rec_index = " & rec_index_val, con)
                        ucm1.ExecuteNonQuery()
                    Else
                        Dim ucm1 As New OleDb.OleDbCommand("UPDATE " & tbl_nat_inout & " SET " & fld_nam & "  = ? " & "WHERE rec_index = " & rec_index_val, con)
                        ucm1.Parameters.AddWithValue("@val", strng)
                        ucm1.ExecuteNonQuery()
                    End If

                    regcnt = regcnt + 1

                End If

            Loop

            ocdr.Close()

            str_read.Close()

            ' The last EOR always leaves an empty row with the highest rec_index, such as row 3 in
            ' the example above, and it is removed here. When the section has no EOR at all, this
            ' deletes row 1 with whatever values it received, so such a section adds nothing.
            Dim dlt_rd_index_cmd As New OleDb.OleDbCommand("DELETE * from " & tbl_nat_inout & " where rec_index = " & rec_index_val, con)

            dlt_rd_index_cmd.ExecuteNonQuery()

            Finally

            If ocdr IsNot Nothing Then ocdr.Close()

            str_read.Close()

            ' Dropping rec_index in Finally returns the table to its original shape even when an
            ' UPDATE or INSERT throws, so the next run's ALTER TABLE ADD does not meet an existing
            ' column.
            Dim dlt_cmd As New OleDb.OleDbCommand("ALTER TABLE " & tbl_nat_inout & " DROP COLUMN rec_index ", con)

            dlt_cmd.ExecuteNonQuery()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends rows to access_list from the "Access list" section, which ends at the "Extended
    ''' Access list" header. Column names and types come from the table itself. configstr turns each
    ''' value line into a SQL literal using the type of the column at that position, and each "EOR"
    ''' line writes the collected literals as one INSERT. The methods below repeat this pattern for
    ''' the following sections, each reopening the file and scanning from its start, so every
    ''' section is bounded by the header the next method searches for.
    ''' </summary>
    Public Sub acclist_fromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim ocdr As OleDb.OleDbDataReader

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Access list" Then

                    Exit Do

                End If

            Loop

            ' select * is used only for its schema: GetName and GetFieldType describe the columns
            ' whether or not the table has any rows.
            Dim ocm As New OleDb.OleDbCommand("select * from access_list", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            ' Builds varibl as the comma-separated column list, e.g. "a,b,c," for three columns
            ' before trimming. rdflds(n) receives the full .NET type name of column n, such as
            ' "System.String", which configstr uses to decide how to write the value.
            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            ' Drops the trailing comma. varibl names every column, so each record in the file must
            ' supply exactly one value line per column, in table order, for the INSERT's value
            ' list to match it.
            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Extended Access list" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    ' At this point vals holds "v1,v2,...,", and removing the final comma
                    ' completes the VALUES list. An EOR with no value lines before it would leave
                    ' vals empty, and Strings.Left would then be called with a negative length and
                    ' throw.
                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into access_list(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    ' i is this value's position within the current record and selects the
                    ' matching column type, so a record with more value lines than the table has
                    ' columns runs past the end of rdflds.
                    Dim strconfigstr As String = configstr(strng, rdflds(i))
                    vals = vals & strconfigstr & ","
                    i = i + 1
                End If

            Loop

            Finally
                ' Closing the StreamReader also closes the FileStream beneath it, and the Finally
                ' block does this even when an insert throws.
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Uses the same scheme as acclist_fromfile for Ext_Aclist, reading from the "Extended Access
    ''' list" header up to the "Named acl" header. Rows are appended without first clearing the
    ''' table.
    ''' </summary>
    Public Sub ExtAclistfromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim ocdr As OleDb.OleDbDataReader
        Dim x As String = ""


        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            ' If the header is missing, this scan consumes the whole file, the value loop never
            ' runs, and no rows are added.
            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Extended Access list" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from Ext_Aclist", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Named acl" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    ' Each EOR yields one complete INSERT, so a record cut off by the end header
                    ' without its EOR is never written.
                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into Ext_Aclist(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    x = configstr(strng, rdflds(i))
                    vals = vals & x & ","
                    i = i + 1
                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends rows to Namd_Aclist from the "Named acl" section up to the "Named acl det" header,
    ''' using the same column-by-position scheme and EOR-terminated records.
    ''' </summary>
    Private Sub named_acllist_fromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim ocdr As OleDb.OleDbDataReader
        Dim x As String = ""


        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                ' Equality is exact after trimming, so the longer "Named acl det" header does not
                ' stop this scan, and the "Named acl" line cannot match the end test in the loop
                ' below.
                If strng = "Named acl" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from Namd_Aclist", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Named acl det" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into Namd_Aclist(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    x = configstr(strng, rdflds(i))
                    vals = vals & x & ","
                    i = i + 1

                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends rows to Namd_Aclist_Det from the "Named acl det" section up to the "MAC-Address
    ''' Information" header, with one value line per column and an EOR line after each record.
    ''' </summary>
    Private Sub named_acllistdet_fromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim ocdr As OleDb.OleDbDataReader
        Dim x As String = ""


        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "Named acl det" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from Namd_Aclist_Det", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "MAC-Address Information" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into Namd_Aclist_Det(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    x = configstr(strng, rdflds(i))
                    vals = vals & x & ","
                    i = i + 1

                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends rows to ARP from the "MAC-Address Information" section up to the "IPV6-Information"
    ''' header. This table is not cleared first, so restoring the same file twice adds each row
    ''' twice.
    ''' </summary>
    Public Sub mac_add_from_fileforrouter(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim ocdr As OleDb.OleDbDataReader

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "MAC-Address Information" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from ARP", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                ' This end header is also the start header that IPv6info_fromfile looks for, which
                ' chains the two sections.
                If strng = "IPV6-Information" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into ARP(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    Dim strconfigstr As String = configstr(strng, rdflds(i))
                    vals = vals & strconfigstr & ","
                    i = i + 1
                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Replaces the contents of IPV_Info with the rows of the "IPV6-Information" section, which
    ''' ends at the "DHCP-Information" header. Records use the same EOR format and are typed column
    ''' by column through configstr.
    ''' </summary>
    Public Sub IPv6info_fromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim ocdr As OleDb.OleDbDataReader

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "IPV6-Information" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from IPV_Info", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            ' The delete runs after the schema read and whether or not the section header was
            ' found, so a file without this section leaves IPV_Info empty. Restored rows replace
            ' the current ones rather than adding to them.
            Dim dlcmd As New OleDb.OleDbCommand("delete * from IPV_Info", con)
            dlcmd.ExecuteNonQuery()

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "DHCP-Information" Then

                    Exit Do

                ElseIf InStr(strng, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    ' Jet/ACE object names are not case-sensitive, so IPv_Info here names the same
                    ' table that was read and cleared above.
                    Dim ins_cmd As New OleDb.OleDbCommand("insert into IPv_Info(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    Dim strconfigstr As String = configstr(strng, rdflds(i))
                    vals = vals & strconfigstr & ","
                    i = i + 1
                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Replaces the contents of dhcp_info_tbl with the "DHCP-Information" section, which ends at
    ''' the "&lt;bgp information&gt;" header. Each record has one value line per column, in table
    ''' order, followed by an EOR line.
    ''' </summary>
    Public Sub DHCPinfo_fromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim regcnt As Integer
        Dim i As Integer
        Dim confstr As String
        Dim ocdr As OleDb.OleDbDataReader
        Dim dhcpinforstr As String

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                dhcpinforstr = str_read.ReadLine()

                dhcpinforstr = Trim(dhcpinforstr)

                If dhcpinforstr = "DHCP-Information" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from dhcp_info_tbl", con)

            ocm.ExecuteNonQuery()

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            ' As with IPV_Info, the table is emptied even if the section is missing from the file,
            ' and only after its column list has been read.
            Dim dlcmd As New OleDb.OleDbCommand("delete * from dhcp_info_tbl", con)

            dlcmd.ExecuteNonQuery()

            Do While str_read.Peek <> -1

                dhcpinforstr = str_read.ReadLine()

                dhcpinforstr = Trim(dhcpinforstr)

                ' The end marker is the bracketed "<bgp information>" line that bgpinfo_fromfile
                ' searches for to begin its own section.
                If dhcpinforstr = "<bgp information>" Then

                    Exit Do

                ElseIf InStr(dhcpinforstr, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into dhcp_info_tbl(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    confstr = configstr(dhcpinforstr, rdflds(i))
                    vals = vals & confstr & ","
                    i = i + 1
                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Restores the BGP section into bgpiptbl and bgpdevtbl. Unlike the other sections, it has no
    ''' EOR lines; bracketed lines delimit its records. A bracketed line without a device prefix,
    ''' such as "&lt;3&gt;", sets the current device number and flushes any values gathered so far
    ''' as a row of bgpiptbl. Plain lines become values through configstr. A bracketed line
    ''' containing "&lt;R", "&lt;PC", "&lt;SW", "&lt;WS" or "&lt;2950" adds that device under the
    ''' current number unless bgpdevtbl already has it. Neither table is cleared first.
    ''' </summary>
    Public Sub bgpinfo_fromfile(ByVal fname As String)

        Dim ocdr As OleDb.OleDbDataReader

        Dim strng As String
        Dim regcnt As Integer

        Dim vals As String = ""
        Dim varibl As String = ""
        Dim confstr As String
        Dim rdflds() As String

        If File.Exists(fname) Then

            Dim i As Integer

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "<bgp information>" Then

                    Exit Do

                End If

            Loop

            Dim devno As String = ""

            Dim devnam As String = ""

            varibl = ""

            Dim ocmd As New OleDb.OleDbCommand("select * from " & bgpiptbl & " ", con)

            ocdr = ocmd.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            ReDim rdflds(i_ocdr)

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                ' Reaching the next section header writes the record still held in vals, since no
                ' later bracketed line will flush it.
                If strng = "BGPneg-Information" Then

                    If Trim(vals) <> "" Then

                        vals = Strings.Left(vals, Len(vals) - 1)

                        Dim ins_cmd As New OleDb.OleDbCommand("insert into " & bgpiptbl & "(" & varibl & ") values(" & vals & ")", con)

                        ins_cmd.ExecuteNonQuery()

                    End If

                    vals = ""
                    i = 0

                    Exit Do

                Else

                    ' InStr returns 0 when the text is absent, and Or on the five positions gives
                    ' zero only when all are zero, so this branch takes lines with none of the
                    ' device prefixes. For example, "<3>" gives 0 Or 0 Or 0 Or 0 Or 0 = 0 and
                    ' enters here, while "<R1>" gives 1 for "<R" and goes to the Else branch.
                    If (InStr(strng, "<R") Or InStr(strng, "<PC") Or InStr(strng, "<SW") Or InStr(strng, "<WS") Or InStr(strng, "<2950")) = 0 Then

                        If InStr(strng, "<") > 0 Then

                            ' Only a non-empty vals is written, so a number line with no values
                            ' gathered since the last flush, such as the first one in the section,
                            ' writes nothing.
                            If Trim(vals) <> "" Then

                                vals = Strings.Left(vals, Len(vals) - 1)

                                Dim ins_cmd As New OleDb.OleDbCommand("insert into " & bgpiptbl & "(" & varibl & ") values(" & vals & ")", con)

                                ins_cmd.ExecuteNonQuery()

                                i = 0

                                ' Mid(strng, 2, Len - 2) strips the first and last characters, so
                                ' "<3>" yields "3". The comma is appended and then removed again,
                                ' leaving devno as "3", which is placed into the bgpdevtbl SQL
                                ' without quotes.
                                devnam = Mid(strng, 2, Len(strng) - 2) & ","

                                devno = devnam

                                devno = Strings.Left(devno, Len(devno) - 1)

                                vals = ""

                            Else

                                devnam = Mid(strng, 2, Len(strng) - 2) & ","

                                devno = devnam

                                devno = Strings.Left(devno, Len(devno) - 1)

                            End If

                        Else

                            ' Value lines between bracketed lines are typed by their position i,
                            ' as in the EOR-based methods, and i restarts at 0 after each flush.
                            confstr = configstr(strng, rdflds(i))

                            vals = vals & confstr & ","

                            i = i + 1

                        End If

                    Else

                        ' A device tag is filed under the devno set by the most recent number
                        ' line, so the number line has to precede the tag in the file.
                        Dim bgpdevcmd As New OleDb.OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & devno & " ", con)

                        ocdr = bgpdevcmd.ExecuteReader()

                        ' Removing one character from each end turns "<R1>" into "R1", which is
                        ' stored as dev_name through a parameter rather than in the SQL text.
                        strng = Strings.Left(strng, Len(strng) - 1)
                        strng = Strings.Right(strng, Len(strng) - 1)
                        ' A device number already present in bgpdevtbl is left unchanged, so
                        ' repeated tags with the same number add only one row.
                        If Not ocdr.HasRows Then

                            ocdr.Read()

                            ocdr.Close()

                            Dim ins_devicecmd As New OleDb.OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & devno & ", ?)", con)

                            ins_devicecmd.Parameters.AddWithValue("@dev_name", strng)

                            ins_devicecmd.ExecuteNonQuery()

                            devnam = ""

                        End If

                        ocdr.Close()

                    End If

                End If

            Loop

            ocdr.Close()

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Replaces the contents of bgp_negtbl with the "BGPneg-Information" section, which ends at the
    ''' "route_redist_information" header. It uses the same EOR-terminated records with one value
    ''' line per column.
    ''' </summary>
    Public Sub bgpneginfo_fromfile(ByVal fname As String)

        Dim strng As String

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim regcnt As Integer
        Dim i As Integer
        Dim rdflds() As String
        Dim confgstr As String
        Dim ocdr As OleDb.OleDbDataReader

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "BGPneg-Information" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from bgp_negtbl", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            ReDim rdflds(i_ocdr)

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            ' Clearing follows the schema read and happens even when the header was not found, so
            ' the table ends up holding exactly the rows of this file's section.
            Dim dlcmd As New OleDb.OleDbCommand("delete * from bgp_negtbl", con)

            dlcmd.ExecuteNonQuery()

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "route_redist_information" Then

                    Exit Do
                ElseIf InStr(strng, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into bgp_negtbl(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    confgstr = configstr(strng, rdflds(i))
                    vals = vals & confgstr & ","
                    i = i + 1

                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Replaces the contents of redist_tbl with the "route_redist_information" section. Each
    ''' record's value lines follow column order and end with an EOR line.
    ''' </summary>
    Public Sub routeredistinfo_fromfile(ByVal fname As String)

        Dim varibl As String = ""
        Dim vals As String = ""
        Dim strng As String
        Dim regcnt As Integer
        Dim i As Integer
        Dim confstr As String
        Dim ocdr As OleDb.OleDbDataReader

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)

            Dim str_read As New StreamReader(fs)
            Try

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                If strng = "route_redist_information" Then

                    Exit Do

                End If

            Loop

            Dim ocm As New OleDb.OleDbCommand("select * from redist_tbl", con)

            ocdr = ocm.ExecuteReader()

            ocdr.Read()

            Dim i_ocdr As Integer = ocdr.FieldCount - 1

            Dim rdflds(i_ocdr) As String

            For regcnt = 0 To i_ocdr

                varibl = varibl & ocdr.GetName(regcnt) & ","

                rdflds(regcnt) = ocdr.GetFieldType(regcnt).ToString

            Next

            ocdr.Close()

            varibl = Strings.Left(varibl, Len(varibl) - 1)

            i = 0

            ' The existing redistribution rows are removed before any insert, so a failure partway
            ' through leaves only the records inserted so far.
            Dim dlcmd As New OleDb.OleDbCommand("delete * from redist_tbl", con)

            dlcmd.ExecuteNonQuery()

            Do While str_read.Peek <> -1

                strng = str_read.ReadLine()

                strng = Trim(strng)

                ' The "device_coordinates" header ends this section; its records are not read by
                ' this method.
                If strng = "device_coordinates" Then

                    Exit Do
                ElseIf InStr(strng, "EOR") = 1 Then

                    vals = Strings.Left(vals, Len(vals) - 1)

                    Dim ins_cmd As New OleDb.OleDbCommand("insert into redist_tbl(" & varibl & ") values(" & vals & ")", con)

                    ins_cmd.ExecuteNonQuery()

                    vals = ""
                    i = 0

                Else

                    confstr = configstr(strng, rdflds(i))
                    vals = vals & confstr & ","
                    i = i + 1

                End If

            Loop

            Finally
                str_read.Close()
            End Try

        End If

    End Sub

#End Region

End Class
