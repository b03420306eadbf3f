' Copies the contents of simulator database tables, reached through the form's shared OleDb
' connection `con`, into a plain text stream, one section per table. Each method writes a header
' line to the caller's StreamWriter and runs a SELECT over its table. It then writes every column
' of every row on its own line and usually ends each row with an "EOR" line. None of these methods
' opens, flushes or closes the writer, so the caller controls the section order in the file and
' the writer's lifetime. Every section ends only where the next header line starts, because no
' method writes a row count or a closing marker.
Imports System.IO
Partial Public Class frmroutsim

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the NAT device section. The table name comes from the form field tbl_nat_dev and is
    ''' joined into the SQL text as is. For example, a row with values "R1", DBNull and 5 comes out
    ''' as the lines "R1", "", "5" and "EOR".
    ''' </summary>
    Private Sub save_NATdevtblinfotofile(sw As StreamWriter)
        sw.WriteLine("nat device")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM " & tbl_nat_dev & " ", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            ' FieldCount is read again for each row, and exactly that many lines are written per
            ' row. A reader that works by position therefore depends on the table's column count
            ' and column order staying the same.
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                ' IIf evaluates both branches, so Item(a) is read even when it is DBNull, but CStr
                ' is only applied to "" in that case. Both DBNull and an empty string leave
                ' tempstr as "". Any other value is converted to String implicitly by the
                ' assignment in the Else branch.
                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                ' A blank line is still written for a null or empty column, so later columns keep
                ' their line positions. Values are written verbatim, so a value that contains a
                ' line break spreads over more than one line.
                sw.WriteLine(tempstr)
            Next
            ' "EOR" closes the row, so a reader can find where one row ends without knowing the
            ' column count.
            sw.WriteLine("EOR")
        End While
        ' The reader is closed before returning, so the next save method can run its own command
        ' on the same shared connection.
        drnodet.Close()
    End Sub
    ''' <summary>
    ''' Writes the NAT inside/outside mapping section. The table name comes from the form field
    ''' tbl_nat_inout, and each row is laid out like the NAT device rows.
    ''' </summary>
    Private Sub save_NATmaptblinfotofile(sw As StreamWriter)
        sw.WriteLine("nat mapping")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM " & tbl_nat_inout & " ", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                ' Null and empty values both become a blank line, so a column can't be told apart
                ' as null or empty once it is saved.
                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drnodet.Close()
    End Sub

    ''' <summary>
    ''' Writes the standard access list section from the fixed table access_list, one line per
    ''' column and "EOR" after each row.
    ''' </summary>
    Private Sub save_accesslisttblinfo(sw As StreamWriter)
        sw.WriteLine("Access list")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM access_list", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drnodet.Close()
    End Sub
    ''' <summary>
    ''' Writes the extended access list section from Ext_Aclist, in the same per-row layout.
    ''' </summary>
    Private Sub save_extaccesslisttblinfo(sw As StreamWriter)
        sw.WriteLine("Extended Access list")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM Ext_Aclist", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drnodet.Close()
    End Sub
    ''' <summary>
    ''' Writes the named ACL header rows from Namd_Aclist. The rows in Namd_Aclist_Det are saved
    ''' separately by save_namedacllistdet.
    ''' </summary>
    Private Sub save_namedacllist(sw As StreamWriter)
        sw.WriteLine("Named acl")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM Namd_Aclist", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drnodet.Close()
    End Sub
    ''' <summary>
    ''' Writes the named ACL detail rows from Namd_Aclist_Det under their own header, so a reader
    ''' can load the two named ACL tables independently.
    ''' </summary>
    Private Sub save_namedacllistdet(sw As StreamWriter)
        sw.WriteLine("Named acl det")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM Namd_Aclist_Det", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drnodet.Close()
    End Sub
    ''' <summary>
    ''' Saves the rows of the ARP table under the "MAC-Address Information" header, one line per
    ''' column and "EOR" after each row.
    ''' </summary>
    Private Sub save_arptbl_macaddtofile(sw As StreamWriter)
        sw.WriteLine("MAC-Address Information")
        Dim cmdarpinfo As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from ARP", con)
        Dim drarptbl As OleDb.OleDbDataReader
        drarptbl = cmdarpinfo.ExecuteReader
        While drarptbl.Read
            Dim cols As Integer = drarptbl.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drarptbl.Item(a)), "", drarptbl.Item(a))) = "" Then
                Else
                    tempstr = drarptbl.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drarptbl.Close()
    End Sub

    ''' <summary>
    ''' Saves every row of IPV_Info under "IPV6-Information", in the same per-row layout.
    ''' </summary>
    Private Sub save_ipv6tblinfotofile(sw As StreamWriter)
        sw.WriteLine("IPV6-Information")
        Dim cmdarpinfo As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from IPV_Info", con)
        Dim drarptbl As OleDb.OleDbDataReader
        drarptbl = cmdarpinfo.ExecuteReader
        While drarptbl.Read
            Dim cols As Integer = drarptbl.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drarptbl.Item(a)), "", drarptbl.Item(a))) = "" Then
                Else
                    tempstr = drarptbl.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drarptbl.Close()
    End Sub

    ''' <summary>
    ''' Saves dhcp_info_tbl under "DHCP-Information", one line per column and "EOR" after each row.
    ''' </summary>
    Private Sub save_dhcptblinfotofile(sw As StreamWriter)
        sw.WriteLine("DHCP-Information")
        Dim cmdarpinfo As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from dhcp_info_tbl", con)
        Dim drarptbl As OleDb.OleDbDataReader
        drarptbl = cmdarpinfo.ExecuteReader
        While drarptbl.Read
            Dim cols As Integer = drarptbl.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drarptbl.Item(a)), "", drarptbl.Item(a))) = "" Then
                Else
                    tempstr = drarptbl.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drarptbl.Close()
    End Sub
    ''' <summary>
    ''' Writes the BGP section, which differs from the other sections in three ways. Rows come from
    ''' a join of two tables, the first two columns are wrapped in angle brackets, and no "EOR" line
    ''' follows a row.
    ''' </summary>
    Private Sub save_bgptblinfotofile(sw As StreamWriter)
        sw.WriteLine("<bgp information>")
        ' Both table names come from the form fields bgpdevtbl and bgpiptbl. The inner join keeps
        ' only rows whose dev_no has a matching ref, and SELECT * returns the columns of both
        ' tables. Ordering by ref puts all address rows of one device next to each other in the
        ' output.
        Dim cmdbgptbl As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM " + bgpdevtbl + " INNER JOIN " + bgpiptbl + " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] order by [" & bgpiptbl & "].[ref] ", con)
        Dim drbgptbl As OleDb.OleDbDataReader
        drbgptbl = cmdbgptbl.ExecuteReader
        Dim tempstr As String
        While drbgptbl.Read
            Dim cols As Integer = drbgptbl.FieldCount
            Dim a As Integer = 0
            ' Item(0) and Item(1) use the same DBNull check as the other fields.
            tempstr = CStr(IIf(IsDBNull(drbgptbl.Item(0)), "", drbgptbl.Item(0)))
            ' A value of 3 becomes "<3>", and a null value becomes "<>".
            tempstr = "<" & tempstr & ">"
            sw.WriteLine(tempstr)
            tempstr = CStr(IIf(IsDBNull(drbgptbl.Item(1)), "", drbgptbl.Item(1)))
            tempstr = "<" & tempstr & ">"
            sw.WriteLine(tempstr)
            ' Starts at index 2 because columns 0 and 1 have already been written in bracketed
            ' form. The remaining columns use the blank-line rule for null or empty values.
            For a = 2 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drbgptbl.Item(a)), "", drbgptbl.Item(a))) = "" Then
                Else
                    tempstr = drbgptbl.Item(a)
                End If
                ' No "EOR" is written here, so one BGP row runs straight into the next. Row
                ' boundaries show only as the next pair of bracketed lines, or by counting
                ' FieldCount lines.
                sw.WriteLine(tempstr)

            Next
        End While
        drbgptbl.Close()
    End Sub
    ''' <summary>
    ''' Saves bgp_negtbl under "BGPneg-Information", using the usual one-line-per-column layout with
    ''' "EOR".
    ''' </summary>
    Private Sub save_bgpnegtblinfotofile(sw As StreamWriter)
        sw.WriteLine("BGPneg-Information")
        Dim cmdbgpneg As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from bgp_negtbl", con)
        Dim drbgpneg As OleDb.OleDbDataReader
        drbgpneg = cmdbgpneg.ExecuteReader
        While drbgpneg.Read
            Dim cols As Integer = drbgpneg.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drbgpneg.Item(a)), "", drbgpneg.Item(a))) = "" Then
                Else
                    tempstr = drbgpneg.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drbgpneg.Close()
    End Sub

    ''' <summary>
    ''' Saves redist_tbl under "route_redist_information", one line per column and "EOR" after each
    ''' row.
    ''' </summary>
    Private Sub save_routeredist_tblinfotofile(sw As StreamWriter)
        sw.WriteLine("route_redist_information")
        Dim cmdrouteredisttbl As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from redist_tbl", con)
        Dim drrouteredisttbl As OleDb.OleDbDataReader
        drrouteredisttbl = cmdrouteredisttbl.ExecuteReader
        While drrouteredisttbl.Read
            Dim cols As Integer = drrouteredisttbl.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drrouteredisttbl.Item(a)), "", drrouteredisttbl.Item(a))) = "" Then
                Else
                    tempstr = drrouteredisttbl.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drrouteredisttbl.Close()
    End Sub
    ''' <summary>
    ''' Writes the device coordinate section. The header is always written, but the devicenames rows
    ''' are added only when gblnopenexp is True. When it is False, the section holds nothing but its
    ''' header line.
    ''' </summary>
    Private Sub save_devcoordinfotofile(sw As StreamWriter)
        sw.WriteLine("device_coordinates")

        ' Only the True case queries the database. Any other value skips the reader completely.
        If gblnopenexp = True Then

            Dim cmddevinfo As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from devicenames", con)
            Dim drdevinfo As OleDb.OleDbDataReader
            drdevinfo = cmddevinfo.ExecuteReader
            While drdevinfo.Read
                Dim cols As Integer = drdevinfo.FieldCount
                Dim a As Integer = 0
                Dim tempstr As String
                tempstr = ""
                For a = 0 To cols - 1
                    tempstr = ""

                    If CStr(IIf(IsDBNull(drdevinfo.Item(a)), "", drdevinfo.Item(a))) = "" Then
                    Else
                        tempstr = drdevinfo.Item(a)
                    End If
                    sw.WriteLine(tempstr)
                Next
                ' Same row terminator as the other sections, even inside the conditional block.
                sw.WriteLine("EOR")
            End While
            drdevinfo.Close()

        End If

    End Sub
    ''' <summary>
    ''' Saves the eigrp_asnum table under a header with the same name. It reuses the local names of
    ''' the redistribution method, but the query is its own.
    ''' </summary>
    Private Sub save_eigrpasnumtofile(sw As StreamWriter)
        sw.WriteLine("eigrp_asnum")
        Dim cmdrouteredisttbl As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from eigrp_asnum", con)
        Dim drrouteredisttbl As OleDb.OleDbDataReader
        drrouteredisttbl = cmdrouteredisttbl.ExecuteReader
        While drrouteredisttbl.Read
            Dim cols As Integer = drrouteredisttbl.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drrouteredisttbl.Item(a)), "", drrouteredisttbl.Item(a))) = "" Then
                Else
                    tempstr = drrouteredisttbl.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drrouteredisttbl.Close()
    End Sub
    ''' <summary>
    ''' Saves dev_conntype under a header with the same name, in the same per-row layout.
    ''' </summary>
    Private Sub save_devconntypetofile(sw As StreamWriter)
        sw.WriteLine("dev_conntype")
        Dim cmdrouteredisttbl As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from dev_conntype", con)
        Dim drrouteredisttbl As OleDb.OleDbDataReader
        drrouteredisttbl = cmdrouteredisttbl.ExecuteReader
        While drrouteredisttbl.Read
            Dim cols As Integer = drrouteredisttbl.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drrouteredisttbl.Item(a)), "", drrouteredisttbl.Item(a))) = "" Then
                Else
                    tempstr = drrouteredisttbl.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drrouteredisttbl.Close()
    End Sub
    ''' <summary>
    ''' Writes a single value and runs no query, so this section is just the header plus the current
    ''' expfilepath string on one line, with no "EOR".
    ''' </summary>
    Private Sub save_imagecoordinatestofile(sw As StreamWriter)
        sw.WriteLine("image_coordinates")
        sw.WriteLine(expfilepath)
    End Sub
    ''' <summary>
    ''' Saves MPLS_prot_det under the "mplsdet" header, one line per column and "EOR" after each
    ''' row.
    ''' </summary>
    Private Sub save_mplsdet_tofile(sw As StreamWriter)
        sw.WriteLine("mplsdet")
        Dim cmbmpls As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM MPLS_prot_det", con)
        Dim drmpls As OleDb.OleDbDataReader
        drmpls = cmbmpls.ExecuteReader
        While drmpls.Read
            Dim cols As Integer = drmpls.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drmpls.Item(a)), "", drmpls.Item(a))) = "" Then
                Else
                    tempstr = drmpls.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        drmpls.Close()
    End Sub
    ''' <summary>
    ''' Saves tbl_vpninfo under "cryptopolicydet", one of three VPN-related sections written by
    ''' consecutive methods here.
    ''' </summary>
    Private Sub save_crypto_policydet_tofile(sw As StreamWriter)
        sw.WriteLine("cryptopolicydet")
        Dim cmb1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM tbl_vpninfo", con)
        Dim dr1 As OleDb.OleDbDataReader
        dr1 = cmb1.ExecuteReader
        While dr1.Read
            Dim cols As Integer = dr1.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(dr1.Item(a)), "", dr1.Item(a))) = "" Then
                Else
                    tempstr = dr1.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        dr1.Close()
    End Sub


    ''' <summary>
    ''' Saves tbl_vpntranformset_info under "transformsetinfo", in the same per-row layout.
    ''' </summary>
    Private Sub save_crypto_transformsetinfo_tofile(sw As StreamWriter)
        sw.WriteLine("transformsetinfo")
        Dim cmb2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM tbl_vpntranformset_info", con)
        Dim dr2 As OleDb.OleDbDataReader
        dr2 = cmb2.ExecuteReader
        While dr2.Read
            Dim cols As Integer = dr2.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(dr2.Item(a)), "", dr2.Item(a))) = "" Then
                Else
                    tempstr = dr2.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        dr2.Close()
    End Sub
    ''' <summary>
    ''' Saves tbl_vpncryptomap_info under "cryptomapinfo". Like the other two VPN sections, it
    ''' writes "EOR" after each row.
    ''' </summary>
    Private Sub save_crypto_mapinfo_tofile(sw As StreamWriter)
        sw.WriteLine("cryptomapinfo")
        Dim cmb3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM tbl_vpncryptomap_info", con)
        Dim dr3 As OleDb.OleDbDataReader
        dr3 = cmb3.ExecuteReader
        While dr3.Read
            Dim cols As Integer = dr3.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(dr3.Item(a)), "", dr3.Item(a))) = "" Then
                Else
                    tempstr = dr3.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        dr3.Close()
    End Sub
    ''' <summary>
    ''' Saves tbl_hsrpinfo under "hsrpinfo", one line per column and "EOR" after each row.
    ''' </summary>
    Private Sub save_hsrptblinfo(sw As StreamWriter)
        sw.WriteLine("hsrpinfo")
        Dim cmhsrp1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM tbl_hsrpinfo", con)
        Dim dhsrp1 As OleDb.OleDbDataReader
        dhsrp1 = cmhsrp1.ExecuteReader
        While dhsrp1.Read
            Dim cols As Integer = dhsrp1.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(dhsrp1.Item(a)), "", dhsrp1.Item(a))) = "" Then
                Else
                    tempstr = dhsrp1.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        dhsrp1.Close()
    End Sub
    ''' <summary>
    ''' Saves nat_pool under "nat pool". Unlike the NAT device and mapping sections, this table name
    ''' is fixed in the SQL text rather than read from a form field.
    ''' </summary>
    Private Sub save_natpooltblinfotofile(sw As StreamWriter)
        sw.WriteLine("nat pool")
        Dim cmdnodet As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM nat_pool", con)
        Dim drnodet As OleDb.OleDbDataReader
        drnodet = cmdnodet.ExecuteReader
        While drnodet.Read
            Dim cols As Integer = drnodet.FieldCount
            Dim a As Integer = 0
            Dim tempstr As String
            tempstr = ""
            For a = 0 To cols - 1
                tempstr = ""

                If CStr(IIf(IsDBNull(drnodet.Item(a)), "", drnodet.Item(a))) = "" Then
                Else
                    tempstr = drnodet.Item(a)
                End If
                sw.WriteLine(tempstr)
            Next
            sw.WriteLine("EOR")
        End While
        ' The reader is closed here as in every other section, so the connection has no open
        ' reader when the caller writes the next section.
        drnodet.Close()
    End Sub

End Class
