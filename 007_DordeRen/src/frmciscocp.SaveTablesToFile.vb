' Writes the network project held in the OleDb database to a text file through a StreamWriter
' supplied by the caller, with one private method per table or value. Each method appends a header
' line and then its data, so the order in which the caller invokes them sets the order of sections
' in the file. Most table methods write each column of each row on its own line, with DBNull or
' empty values as blank lines, and end each row with an EOR line. The three routing methods
' instead put the first two columns in angle brackets and write no row terminator. All queries run
' on the shared connection con, and most take their table names from class fields such as
' rvblestble, riptbl, osdevtble or tbl_nat_dev.
Imports System.Data.OleDb
Imports System.IO
Imports Newtonsoft.Json
Imports AxAcroPDFLib
Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes one block per device column of the table named by rvblestble. Each block is a line
    ''' &lt;name&gt; holding the device's name from the device table, then a line [column name],
    ''' then one key:value line per row that pairs column 0 with that device column. For example, a
    ''' row whose column 0 holds x and whose device column holds y is written as x:y.
    ''' </summary>
    Private Sub save_deviceinfotofile(ByVal sw As StreamWriter)


        'create a command object

        Dim Fld_Count, index As Integer
        Dim ds1, ds2 As OleDbDataReader
        Dim str, linestr, devname2, devname As String
        devname = ""
        ' Fld_Count bounds both column loops and comes from a helper outside this class, so it
        ' must not exceed the column count of rvblestble; GetName throws for an index past the
        ' last column.
        Fld_Count = functo_retfieldcntfrom_routervariablestable()
        index = 1

        ' Only the literal routervariables table is treated as having a device column at every
        ' position from 1 on; any other table name goes to the Else branch, which takes even
        ' positions only.
        If rvblestble = "routervariables" Then


            ' Column 0 is the key column and never gets a block of its own; with Fld_Count 4,
            ' blocks are written for columns 1, 2 and 3.
            For index = 1 To Fld_Count - 1

                ' This reader is opened only to learn the column name at index. It is closed after
                ' the two header lines, and a fresh reader walks the rows further down, so that
                ' both header lines come before every key:value line of this column.
                Dim cmddev1 As New OleDbCommand("select * from " & rvblestble & "", con)
                ds1 = cmddev1.ExecuteReader
                ds1.Read()
                str = ds1.GetName(index)
                ' The column name is looked up as a device name. OleDb binds ? parameters by
                ' position, so the @Device_Name label does not affect the match.
                Dim cmddev2 As New OleDbCommand("select * from device where Device_Name = ? ", con)
                cmddev2.Parameters.AddWithValue("@Device_Name", str)
                ds2 = cmddev2.ExecuteReader
                ' When no device row matches, devname stays empty.
                devname = ""
                If ds2.HasRows Then
                    ds2.Read()
                    ' Column 1 of the matching device row is taken as the name to write; if
                    ' Device_Name repeats, only the first returned row is used.
                    devname = ds2(1)

                End If
                ' ds2 is closed before the header lines are written, so each pass of the loop
                ' leaves no device reader open.
                ds2.Close()
                ' A column with no matching device still produces a block, headed by an empty <>
                ' line.
                linestr = "<" & devname & ">"
                sw.WriteLine(linestr)
                linestr = "[" & ds1.GetName(index) & "]"
                sw.WriteLine(linestr)
                ds1.Close()

                ' A new reader starts again from the first row, so every row of the table
                ' contributes one line to this column's block; a table with no rows gives a block
                ' of only the two header lines.
                Dim cmddev As New OleDbCommand("select * from " & rvblestble & "", con)
                ds1 = cmddev.ExecuteReader
                While ds1.Read()

                    linestr = ds1(0) & ":" & ds1(index)
                    sw.WriteLine(linestr)
                End While
                ds1.Close()

            Next


        Else

            ' In other tables the device columns sit only at even positions, and odd columns are
            ' not written. Fld_Count = 7 visits columns 2, 4 and 6.
            For index = 2 To Fld_Count - 1 Step +2

                ' Same steps as the routervariables branch, applied only to the even column picked
                ' by index.
                Dim cmddev1 As New OleDbCommand("select * from " & rvblestble & "", con)
                ds1 = cmddev1.ExecuteReader
                ds1.Read()
                str = ds1.GetName(index)
                Dim cmddev2 As New OleDbCommand("select * from device where Device_Name = ? ", con)
                cmddev2.Parameters.AddWithValue("@Device_Name", str)
                ds2 = cmddev2.ExecuteReader
                devname = ""
                If ds2.HasRows Then
                    ds2.Read()
                    devname = ds2(1)

                End If
                ds2.Close()
                linestr = "<" & devname & ">"
                sw.WriteLine(linestr)
                linestr = "[" & ds1.GetName(index) & "]"
                sw.WriteLine(linestr)
                ds1.Close()

                Dim cmddev As New OleDbCommand("select * from " & rvblestble & "", con)
                ds1 = cmddev.ExecuteReader
                While ds1.Read()
                    ' Column 0 is always the key here as well, even though the loop skips odd
                    ' columns.
                    linestr = ds1(0) & ":" & ds1(index)
                    sw.WriteLine(linestr)
                End While
                ds1.Close()

            Next

        End If

    End Sub

    'save nd gm logic
    Private Sub save_netdgmpath(ByVal sw As StreamWriter)
        ' The key and value share one line, with no separate header line as the table sections
        ' have.
        sw.WriteLine("netpath:" & ndgmpath)
    End Sub
    'routing info table


    Private Sub Saveriprouting_tblinfo(ByVal sw As StreamWriter)

        ' After this header, each joined row writes its first two columns in angle brackets and
        ' every remaining column on its own line. There is no EOR, so whoever reads the file must
        ' know the joined column count to tell where one row ends.
        sw.WriteLine("<routing information>")


        'Create a command object 

        Dim cmdstr As New OleDbCommand("SELECT * FROM" + " " & rdevtble & " " + "INNER JOIN" + " " & riptbl & " " + "ON" + " " + "[" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]" + " " + "order by" + " " + "[" + riptbl + "].[rip_index]" + " ", con)

        Dim rs As OleDbDataReader

        ' The inner join keeps only routing rows whose ref matches a dev_no in rdevtble, and
        ' rip_index fixes the row order. With SELECT *, the column order follows both table
        ' definitions, so adding a column to either table changes the number of lines written per
        ' row.
        rs = cmdstr.ExecuteReader

        'Retrieve the records

        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim Line As String
            ' Unlike the later columns, columns 0 and 1 skip the DBNull test, so they must hold
            ' values; DBNull cannot be assigned to a String.
            Line = rs.Item(0)
            Line = "<" + Line + ">"
            sw.WriteLine(Line)
            Line = rs.Item(1)
            Line = "<" + Line + ">"
            sw.WriteLine(Line)

            For Count = 2 To fld - 1
                Line = ""
                ' A DBNull or empty field becomes a blank line rather than being skipped, so every
                ' column takes exactly one line and the positions stay aligned for whoever reads
                ' the file back.
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    Line = rs(Count)

                End If

                sw.WriteLine(Line)

            Next

        End While
        rs.Close()
    End Sub

    'save data to file ospfrouting table
    'v3.0


    Private Sub saveospfrouting_tblinfo(ByVal sw As StreamWriter)

        ' OSPF rows follow the same bracketed layout as the RIP section, with no EOR between rows.
        sw.WriteLine("<ospf information>")
        ' The explicit column list fixes the output order: dev_no and dev_name come first and are
        ' written in brackets, followed by 25 columns of osiptbl from nw_protocol to
        ' nat_inside_int. That makes 27 lines per row.
        Dim cmdstr As New OleDbCommand("select" & " " + "[" + osdevtble + "].[dev_no]" + "," + "[" + osdevtble + "].[dev_name]" + "," + "[" + osiptbl + "].[nw_protocol]" + "," + "[" + osiptbl + "].[nwnum]" + "," + "[" + osiptbl + "].[int_name]" + "," + "[" + osiptbl + "].[ip]" + "," + "[" + osiptbl + "].[mask]" + "," + "[" + osiptbl + "].[next_hop_devname]" + "," + "[" + osiptbl + "].[next_hop_intname]" + "," + "[" + osiptbl + "].[next_hopip]" + "," + "[" + osiptbl + "].[next_hopmask]" + "," + "[" + osiptbl + "].[metric]" + "," + "[" + osiptbl + "].[int_status]," + " " + "[" + osiptbl + "].[ref]" + "," + "[" + osiptbl + "].[l2_isdn]" + "," + "[" + osiptbl + "].[l2_frame]," + "[" + osiptbl + "].[osip_index]," + "[" + osiptbl + "].[int_area_num]," + "[" + osiptbl + "].[int_area_type]," + "[" + osiptbl + "].[con_to_backbone]," + "[" + osiptbl + "].[nxt_int_area_num]," + "[" + osiptbl + "].[nxt_int_area_type]," + "[" + osiptbl + "].[nxt_con_to_backbone]," + "[" + osiptbl + "].[nat_outside_int]," + "[" + osiptbl + "].[in_acl_num]," + "[" + osiptbl + "].[out_acl_num]," + "[" + osiptbl + "].[nat_inside_int]" + " " + "from" + " " + osdevtble + " " + "inner" + " " + "join" + " " + osiptbl + " " + "on" + " " + "[" + osdevtble + "]" + "." + "[" + "dev_no" + "]" + " " + "=" + " " + "[" + osiptbl + "]" + "." + "[" + "ref" + "]" + " " + "order" + " " + "by" + " " + "[" + osiptbl + "].[osip_index]" + " ", con)

        Dim rs As OleDbDataReader
        ' The join keeps only interface rows whose ref matches a device's dev_no, ordered by
        ' osip_index.
        rs = cmdstr.ExecuteReader
        ' Retrieving records from the record set

        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim Line As String
            Line = rs.Item(0)
            Line = "<" + Line + ">"
            sw.WriteLine(Line)
            Line = rs.Item(1)
            Line = "<" + Line + ">"
            sw.WriteLine(Line)

            ' With the 27 selected columns, Count runs from 2 to 26, so each row adds 25 plain
            ' lines after the two bracketed ones.
            For Count = 2 To fld - 1
                Line = ""

                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    Line = rs(Count)

                End If
                sw.WriteLine(Line)
            Next
        End While
        rs.Close()


    End Sub

    'eigrp routing info
    'v3.0

    Private Sub save_eigrproutingtblinfo(ByVal sw As StreamWriter)

        ' EIGRP rows use the same bracketed, unterminated layout as the RIP and OSPF sections.
        sw.WriteLine("<eigrp information>")

        'Create a command object 

        Dim cmdstr As New OleDbCommand("SELECT * FROM" + " " & eidevtble & " " + "INNER JOIN" + " " & eiiptbl & " " + "ON" + " " + "[" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref]" + " " + "order by" + " " + "[" + eiiptbl + "].[eiip_index]" + " ", con)


        Dim rs As OleDbDataReader
        ' The join matches eidevtble.dev_no to eiiptbl.ref and orders by eiip_index. As with RIP,
        ' SELECT * makes the line count per row follow both table definitions.
        rs = cmdstr.ExecuteReader

        'Retrieve the records

        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim Line As String
            Line = rs.Item(0)
            Line = "<" + Line + ">"
            sw.WriteLine(Line)
            Line = rs.Item(1)
            Line = "<" + Line + ">"
            sw.WriteLine(Line)

            ' Blank lines stand in for empty fields here too, so the column positions stay fixed.
            For Count = 2 To fld - 1
                Line = ""

                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    Line = rs(Count)

                End If

                sw.WriteLine(Line)

            Next

        End While
        rs.Close()
    End Sub

    'save data to file description
    Private Sub save_networkdescription(ByVal sw As StreamWriter)
        sw.WriteLine("<description>")
        ' net_des is written as is after its header. Any line breaks it contains become extra
        ' lines in the file, and no end marker follows.
        sw.WriteLine(net_des)

    End Sub

    'save data to file vlan tbl

    Private Sub save_vlaninfotofile(ByVal sw As StreamWriter)

        'create a command object
        Dim res As String = ""
        ' From here on, table sections are self-delimiting: every column goes on its own line and
        ' each row ends with an EOR line.
        sw.WriteLine("<vlan information>")
        Dim rs As OleDbDataReader
        Dim fld As Integer
        Dim index As Integer
        ' Unlike most sections, the table name vlan_info is fixed in the query rather than taken
        ' from a field.
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + "  vlan_info ", con)

        rs = cmdstr.ExecuteReader
        'retrieve the records

        While rs.Read
            fld = rs.FieldCount
            ' init the var
            index = 0
            For index = 0 To fld - 1
                res = ""
                ' A null or empty value becomes a blank line, so a row with 4 columns always takes
                ' 5 lines including EOR.
                If CStr(IIf(IsDBNull(rs(index)), "", rs(index))) <> "" Then
                    res = rs(index)

                End If
                sw.WriteLine(res)
            Next
            ' EOR closes the row; a table with no rows leaves only the header line in this
            ' section.
            sw.WriteLine("EOR")
        End While
        ' close it
        rs.Close()

    End Sub

    '----------save vlan tble to file ENDS-------------------------------------'
    '--------------------SAVE MAC  ADDRESSES to file--------------------------'
    Private Sub save_macaddtofile(ByVal sw As StreamWriter)

        'CREATE DATAREADER START

        sw.WriteLine("<mac information>")
        'create a command object
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + "  mac_addr ", con)

        'create a data reader

        Dim rs As OleDbDataReader


        ' Every column of mac_addr is written in table order, so adding or reordering columns
        ' changes the line layout of each row.
        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                ' The same DBNull-to-blank rule keeps each field on exactly one line.
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    '---------------------------------------------------------------------------------'
    '------------port security tbl save start----------'

    Private Sub save_portsecuritytblinfo(ByVal sw As StreamWriter)

        'create a command object
        'CREATE DATAREADER START
        sw.WriteLine("<port security>")
        ' port_security is dumped whole, one field per line, ending each row with EOR.
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + "  port_security ", con)


        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    '------------port security tbl save stop----------'

    '-----------frame relay tbl save start-----------'

    Private Sub save_frame_maptblinfo(ByVal sw As StreamWriter)
        ' This header has no angle brackets, unlike the earlier sections; the header text is
        ' written exactly as given.
        sw.WriteLine("framemap")
        'create a command object
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + "  " & frmaptble & " ", con)

        'create a data reader

        Dim rs As OleDbDataReader


        ' The table name comes from the frmaptble field, so whichever table that field names is
        ' the one dumped here.
        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    '-----------frame relay tbl save stop-----------'

    '-----------int_device tbl save start-----------'
    Private Sub save_int_deviceinfotofile(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("intdevice")
        'create a command object 
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + "  int_device ", con)


        'create a data reader

        Dim rs As OleDbDataReader


        ' int_device rows are dumped in the order the reader returns them, since no ORDER BY is
        ' given.
        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    '-----------int_device tbl save stop-----------'

    '-----------inttdetinfo tbl save start-----------'

    Private Sub save_intdetinfotofile(ByVal sw As StreamWriter)
        ' int_det follows the same per-field layout, with EOR after each row.
        sw.WriteLine("intdet")
        'create a command object 
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + "  int_det ", con)


        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    '-----------inttdetinfo tbl save stop-----------'

    ' v3.0 for ospf virtual link

    Private Sub save_virtuallinktofile(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("virtual link")


        ' osdevtble is the device table joined in the OSPF section. Here all of its rows are
        ' written whole, including devices with no OSPF interface rows, because no join filters
        ' them.
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + " " + " " + " " & osdevtble & " ", con)


        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            ' EOR separates the rows, which the bracketed OSPF section above does not do.
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub


    '------save network address transalation tables
    Private Sub save_NATdevtblinfotofile(ByVal sw As StreamWriter)

        ' The table comes from the tbl_nat_dev field, and every column is written per row.
        sw.WriteLine("nat device")
        'create a command object 
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + " " & tbl_nat_dev & " ", con)

        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()
    End Sub

    ''' <summary>
    ''' Writes the table named by tbl_nat_inout under a nat mapping header, using the same
    ''' one-field-per-line layout.
    ''' </summary>
    Private Sub save_NATmaptblinfotofile(ByVal sw As StreamWriter)

        sw.WriteLine("nat mapping")
        'create a command object 
        Dim cmdstr As New OleDbCommand("SELECT * FROM" + " " & tbl_nat_inout + " ", con)

        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    ''' <summary>
    ''' Writes access_list whole, one field per line, with EOR after each row.
    ''' </summary>
    Private Sub save_accesslisttblinfo(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("Access list")

        Dim cmdstr As New OleDbCommand("SELECT * FROM access_list", con)
        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub
    ''' <summary>
    ''' Ext_Aclist is dumped with the same layout under its own header.
    ''' </summary>
    Private Sub save_extaccesslisttblinfo(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("Extended Access list")

        Dim cmdstr As New OleDbCommand("SELECT * FROM Ext_Aclist", con)
        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()
    End Sub
    'named acl list
    Private Sub save_namedacllist(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("Named acl")

        ' Rows of Namd_Aclist are written in reader order, since no ORDER BY is given.
        Dim cmdstr As New OleDbCommand("SELECT * FROM Namd_Aclist", con)
        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()
    End Sub
    ''' <summary>
    ''' Namd_Aclist_Det is written as its own section directly under its header, separate from the
    ''' Namd_Aclist section.
    ''' </summary>
    Private Sub save_namedacllistdet(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("Named acl det")

        Dim cmdstr As New OleDbCommand("SELECT * FROM Namd_Aclist_Det", con)
        'create a data reader

        Dim rs As OleDbDataReader


        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()
    End Sub
    'store mac-address

    Private Sub save_arptbl_macaddtofile(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("MAC-Address Information")
        'create a command object
        Dim cmdstr As New OleDbCommand("select * from ARP", con)


        'create a data reader

        Dim rs As OleDbDataReader


        ' Every ARP row is written field by field, so the column count of ARP fixes the number of
        ' lines per row.
        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub

    '---------------------STORE IPV6 INFO IN FILE-----------------------'
    Private Sub save_ipv6tblinfotofile(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("IPV6-Information")
        'create a command object
        Dim cmdstr As New OleDbCommand("select * from IPV_Info", con)


        'create a data reader

        Dim rs As OleDbDataReader


        ' IPV_Info is written whole; blank lines keep its empty fields in place.
        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub

    ''' <summary>
    ''' Writes dhcp_info_tbl under the DHCP-Information header.
    ''' </summary>
    Private Sub save_dhcptblinfotofile(ByVal sw As StreamWriter)

        'create a command object
        sw.WriteLine("DHCP-Information")
        'create a command object
        Dim cmdstr As New OleDbCommand("select * from dhcp_info_tbl", con)


        'create a data reader

        Dim rs As OleDbDataReader


        ' As in every EOR section, the reader is closed after the last row is written.
        rs = cmdstr.ExecuteReader
        'retrieve the records
        While rs.Read

            Dim fld As Integer = rs.FieldCount
            Dim Count As Integer = 0
            Dim res As String
            For Count = 0 To fld - 1
                res = ""
                If CStr(IIf(IsDBNull(rs(Count)), "", rs(Count))) <> "" Then
                    res = rs(Count)

                End If
                sw.WriteLine(res)

            Next
            sw.WriteLine("EOR")
        End While
        rs.Close()

    End Sub

End Class
