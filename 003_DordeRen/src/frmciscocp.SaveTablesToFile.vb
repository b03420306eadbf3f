' Writes the form's network configuration tables into a line-oriented text file, one section per
' table or join, all through the StreamWriter the caller passes in. Each method writes a header
' line, runs one query on the shared OleDb connection con, and writes each column of each row on
' its own line, with DBNull and empty strings written as blank lines. Plain table sections end
' each row with an EOR line. The OSPF, EIGRP and BGP sections instead wrap the first two columns
' in angle brackets and have no row terminator. None of these methods flush or close the writer,
' and none call one another.
Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the OSPF section: each device joined to each of its interface rows, one record per
    ''' interface row in osip_index order. The explicit column list fixes the record at 27 lines:
    ''' two bracketed lines for dev_no and dev_name, then 25 plain lines from nw_protocol through
    ''' nat_inside_int. There is no EOR terminator, so adding, removing or reordering a selected
    ''' column changes the line count of every record in this section.
    ''' </summary>
    Private Sub saveospfrouting_tblinfo(ByVal sw As IO.StreamWriter)
        Dim rowstring As String
        Dim NumofColumns As Integer
        Dim count As Integer
        sw.WriteLine("<ospf information>")
        ' The inner join drops devices with no matching interface row and repeats a device's
        ' number and name once per matching row. The table names come from the osdevtble and
        ' osiptbl fields at call time, and ExecuteReader needs con to be open already.
        Dim cmdd As OleDbCommand = New OleDbCommand("select [" & osdevtble & "].[dev_no],[" & osdevtble & "].[dev_name],[" & osiptbl & "].[nw_protocol],[" & osiptbl & "].[nwnum],[" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hopmask],[" & osiptbl & "].[metric],[" & osiptbl & "].[int_status], [" & osiptbl & "].[ref],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[osip_index],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[nat_outside_int],[" & osiptbl & "].[in_acl_num],[" & osiptbl & "].[out_acl_num],[" & osiptbl & "].[nat_inside_int] from " & osdevtble & " inner join " & osiptbl & " on [" & osdevtble & "].[dev_no] = [" & osiptbl & "].[ref] order by [" & osiptbl & "].[osip_index] ", con)

        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            NumofColumns = DR.FieldCount
            count = 0
            ' Columns 0 and 1 have no DBNull check, so this section expects dev_no and dev_name to
            ' be present; a null here fails the conversion to String instead of giving a blank
            ' line. For device 3 named R1 the first two lines are <3> and <R1>.
            rowstring = DR(0)
            rowstring = "<" & rowstring & ">"
            sw.WriteLine(rowstring)
            rowstring = DR(1)
            rowstring = "<" & rowstring & ">"
            sw.WriteLine(rowstring)
            ' Starts at index 2 because the first two columns were already written in brackets;
            ' with 27 columns this loop covers indices 2 through 26, which is 25 lines.
            For count = 2 To NumofColumns - 1 Step 1
                rowstring = ""
                ' IIf evaluates both branches, so DR(count) is read even for a null column, which
                ' only yields DBNull.Value. The test then gives DBNull and an empty string the
                ' same blank line, so the file does not distinguish them.
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    ' Assigning the Object to a String uses VB's implicit conversion, so numbers,
                    ' dates and booleans are written in their default string form, such as True
                    ' for a boolean column.
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
        End While
        ' Closing the reader here frees the shared connection before the caller runs the next
        ' section's command on it.
        DR.Close()
    End Sub
    ''' <summary>
    ''' Writes the EIGRP section in the same bracketed, EOR-free layout as the OSPF section, in
    ''' eiip_index order. SELECT * takes every column of both joined tables, so the record length is
    ''' their combined column count and shifts whenever either table's schema changes.
    ''' </summary>
    Private Sub save_eigrproutingtblinfo(ByVal sw As IO.StreamWriter)
        Dim rowstring As String
        Dim NumofColumns As Integer
        Dim count As Integer
        sw.WriteLine("<eigrp information>")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] order by [" & eiiptbl & "].[eiip_index] ", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            NumofColumns = dr.FieldCount
            count = 0
            ' Columns 0 and 1 are whatever SELECT * places first rather than named columns, and
            ' like the OSPF section they carry no DBNull guard.
            rowstring = dr(0)
            rowstring = "<" & rowstring & ">"
            sw.WriteLine(rowstring)
            rowstring = dr(1)
            rowstring = "<" & rowstring & ">"
            sw.WriteLine(rowstring)
            For count = 2 To NumofColumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Writes the network description held in net_des straight after its header, with no EOR. Any
    ''' line breaks inside the text become extra lines, so the length of this section depends on the
    ''' text itself.
    ''' </summary>
    Private Sub save_networkdescription(ByVal sw As IO.StreamWriter)
        sw.WriteLine("<description>")
        sw.WriteLine(net_des)
    End Sub
    ''' <summary>
    ''' Writes every vlan_info row as one line per column in table column order, followed by EOR.
    ''' For a row of three columns holding 10, DBNull and Sales, the output is 10, an empty line,
    ''' Sales, then EOR.
    ''' </summary>
    Private Sub save_vlaninfotofile(ByVal sw As IO.StreamWriter)
        Dim rowstring As String = ""
        sw.WriteLine("<vlan information>")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM  vlan_info ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            ' The column count is never written to the file, so this EOR line is the only boundary
            ' between records in the section.
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Uses the same column-per-line plus EOR layout for mac_addr. Its header, &lt;mac
    ''' information&gt;, is a different literal from the MAC-Address Information header used for the
    ''' ARP table further down.
    ''' </summary>
    Private Sub save_macaddtofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("<mac information>")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM  mac_addr ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub

    ''' <summary>
    ''' Dumps port_security in the EOR layout. No ORDER BY is given, so rows appear in whatever
    ''' order the provider returns them.
    ''' </summary>
    Private Sub save_portsecuritytblinfo(ByVal sw As IO.StreamWriter)
        sw.WriteLine("<port security>")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM  port_security ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' The table name comes from frmaptble at call time. The header is the bare word framemap
    ''' rather than a bracketed tag, and each header literal is the only line marking where its
    ''' section starts.
    ''' </summary>
    Private Sub save_frame_maptblinfo(ByVal sw As IO.StreamWriter)
        sw.WriteLine("framemap")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM  " & frmaptble & " ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Writes int_device in the EOR layout. An empty table still writes the intdevice header with
    ''' nothing after it.
    ''' </summary>
    Private Sub save_int_deviceinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("intdevice")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM  int_device ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub

    ''' <summary>
    ''' Writes int_det as column-per-line records, each closed by EOR, under a header distinct from
    ''' intdevice.
    ''' </summary>
    Private Sub save_intdetinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("intdet")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM  int_det ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Dumps every column of the table named by osdevtble, the same device table the OSPF section
    ''' joins. Here each device row appears once, in full, with EOR, instead of once per interface
    ''' with only its first two columns bracketed.
    ''' </summary>
    Private Sub save_virtuallinktofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("virtual link")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM   " & osdevtble & " ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' The table name is read from tbl_nat_dev when the query is built, so that field must hold the
    ''' table name before this runs.
    ''' </summary>
    Private Sub save_NATdevtblinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("nat device")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM " & tbl_nat_dev & " ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Writes the table named by tbl_nat_inout under the nat mapping header, using EOR-terminated
    ''' records.
    ''' </summary>
    Private Sub save_NATmaptblinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("nat mapping")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM " & tbl_nat_inout & " ", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Writes the access_list table in the column-per-line layout; the header line is the text
    ''' Access list.
    ''' </summary>
    Private Sub save_accesslisttblinfo(ByVal sw As IO.StreamWriter)
        sw.WriteLine("Access list")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM access_list", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Writes Ext_Aclist under its own header, separate from the access_list section, with the same
    ''' EOR-terminated records.
    ''' </summary>
    Private Sub save_extaccesslisttblinfo(ByVal sw As IO.StreamWriter)
        sw.WriteLine("Extended Access list")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM Ext_Aclist", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Writes the Namd_Aclist rows. Their detail rows go to a separate section written by the next
    ''' method.
    ''' </summary>
    Private Sub save_namedacllist(ByVal sw As IO.StreamWriter)
        sw.WriteLine("Named acl")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM Namd_Aclist", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Writes the Namd_Aclist_Det rows. Because this is a separate method from the Namd_Aclist one,
    ''' the caller decides which of the two sections comes first in the file.
    ''' </summary>
    Private Sub save_namedacllistdet(ByVal sw As IO.StreamWriter)
        sw.WriteLine("Named acl det")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM Namd_Aclist_Det", con)
        Dim DR As OleDbDataReader = cmdd.ExecuteReader
        While DR.Read
            Dim numofcolumns As Integer = DR.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(DR(count)) = True, "", DR(count))) <> "" Then
                    rowstring = DR(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        DR.Close()
    End Sub

    ''' <summary>
    ''' Writes the ARP table under the MAC-Address Information header, one line per column and EOR
    ''' after each row.
    ''' </summary>
    Private Sub save_arptbl_macaddtofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("MAC-Address Information")
        Dim cmdd As OleDbCommand = New OleDbCommand("select * from ARP", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Writes IPV_Info in the EOR layout; a null address column becomes a blank line, like any
    ''' other column.
    ''' </summary>
    Private Sub save_ipv6tblinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("IPV6-Information")
        Dim cmdd As OleDbCommand = New OleDbCommand("select * from IPV_Info", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Writes dhcp_info_tbl under the DHCP-Information header, with each row closed by EOR.
    ''' </summary>
    Private Sub save_dhcptblinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("DHCP-Information")
        Dim cmdd As OleDbCommand = New OleDbCommand("select * from dhcp_info_tbl", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Writes the BGP section in the bracketed, EOR-free layout of the OSPF and EIGRP sections,
    ''' over every column of bgpdevtbl joined to bgpiptbl. Rows are ordered by ref alone, so one
    ''' device's rows are grouped, but their order within a device is not fixed by the query.
    ''' </summary>
    Private Sub save_bgptblinfotofile(ByVal sw As IO.StreamWriter)
        Dim rowstring As String
        Dim NumofColumns As Integer
        Dim count As Integer
        sw.WriteLine("<bgp information>")
        Dim cmdd As OleDbCommand = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] order by [" & bgpiptbl & "].[ref] ", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            NumofColumns = dr.FieldCount
            count = 0
            ' Unlike the OSPF and EIGRP sections, the first two columns are guarded, so a null
            ' value writes <> on its line instead of failing the string conversion.
            rowstring = CStr(IIf(IsDBNull(dr(0)), "", dr(0)))
            rowstring = "<" & rowstring & ">"
            sw.WriteLine(rowstring)
            rowstring = CStr(IIf(IsDBNull(dr(1)), "", dr(1)))
            rowstring = "<" & rowstring & ">"
            sw.WriteLine(rowstring)
            ' Each record here is FieldCount lines long: two bracketed lines plus FieldCount minus
            ' 2 plain lines, with nothing marking the end of a record.
            For count = 2 To NumofColumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Writes bgp_negtbl, a plain table section separate from the BGP join, with EOR after each
    ''' row.
    ''' </summary>
    Private Sub save_bgpnegtblinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("BGPneg-Information")
        Dim cmdd As OleDbCommand = New OleDbCommand("select * from bgp_negtbl", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Writes redist_tbl under the route_redist_information header, using the same column-per-line
    ''' records closed by EOR.
    ''' </summary>
    Private Sub save_routeredist_tblinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("route_redist_information")
        Dim cmdd As OleDbCommand = New OleDbCommand("select * from redist_tbl", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' The device_coordinates header is written in every case, but rows from devicenames are
    ''' written only when gblnopenexp is True. Otherwise the section holds just its header, and
    ''' whatever the caller writes next follows directly.
    ''' </summary>
    Private Sub save_devcoordinfotofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("device_coordinates")
        If gblnopenexp = True Then
            Dim cmdd As OleDbCommand = New OleDbCommand("select * from devicenames", con)
            Dim dr As OleDbDataReader = cmdd.ExecuteReader
            While dr.Read
                Dim numofcolumns As Integer = dr.FieldCount
                Dim count As Integer = 0
                Dim rowstring As String
                For count = 0 To numofcolumns - 1 Step 1
                    rowstring = ""
                    If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                        rowstring = dr(count)
                    End If
                    sw.WriteLine(rowstring)
                Next
                sw.WriteLine("EOR")
            End While
            dr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Writes eigrp_asnum as EOR-terminated column-per-line records, in a section separate from the
    ''' bracketed EIGRP join section.
    ''' </summary>
    Private Sub save_eigrpasnumtofile(ByVal sw As IO.StreamWriter)
        sw.WriteLine("eigrp_asnum")
        Dim cmdd As OleDbCommand = New OleDbCommand("select * from eigrp_asnum", con)
        Dim dr As OleDbDataReader = cmdd.ExecuteReader
        While dr.Read
            Dim numofcolumns As Integer = dr.FieldCount
            Dim count As Integer = 0
            Dim rowstring As String
            For count = 0 To numofcolumns - 1 Step 1
                rowstring = ""
                If CStr(IIf(IsDBNull(dr(count)) = True, "", dr(count))) <> "" Then
                    rowstring = dr(count)
                End If
                sw.WriteLine(rowstring)
            Next
            sw.WriteLine("EOR")
        End While
        dr.Close()
    End Sub
End Class
