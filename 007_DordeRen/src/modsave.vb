Imports System.IO
Imports System.Data.OleDb
''' <summary>
''' Saves the simulator's lab state from the OleDb database into a plain-text configuration file and
''' rebuilds the database from that file. save_labcompleted decides from the lab tables whether a
''' lab passed, updates its flags and, for "ccp" labs, has save_labattempted_configurationfile write
''' one headed section per table, most of them as one line per column with each row closed by "EOR".
''' On load, functocheck_labattempted returns a saved file name and lastattempted_configfile clears
''' and repopulates tables. Each section reader reopens the file, skips to its own header and
''' usually stops at the next section's header, so writer order and reader stop strings must change
''' together. The steps share the module-level connection con and global path and table-name
''' variables.
''' </summary>
Module modsave

    Public gintprevlabind As Integer
    Public intlabattemptedcnt As Integer
    ''' <summary>
    ''' When True, lastattempted_configfile calls fetch_runningconfigdetails after loading a file
    ''' and then sets this flag back to False, so that extra step runs once for each time the flag
    ''' is raised.
    ''' </summary>
    Public blnfncopy As Boolean
    Public prev_expfilepath As String
    Public gstrprevlabname As String
    Public gstrpath As String
    Public gstrpath1 As String
    ''' <summary>
    ''' Chooses how save_labcompleted stores an unfinished lab: "ccp" writes the text configuration
    ''' file, "wlc" calls proctosave_wlcconf, and any other value saves no configuration although
    ''' the completion flags are still updated.
    ''' </summary>
    Public gstrlabtype As String

    ''' <summary>
    ''' Writes the current lab's tables to a file in the user_guiconf folder and records that file's
    ''' name in the Lab_DemoGUIExercises row of the current lab, which is how
    ''' functocheck_labattempted finds it again. save_labcompleted calls it after it has already
    ''' updated the lab's completion flags.
    ''' </summary>
    Private Sub save_labattempted_configurationfile()

        ' With no experiment path there is no base name to derive the file name from, so nothing
        ' is recorded or written.
        If expfilepath = "" Then Exit Sub

        ' The file name is the last path segment cut at its first dot plus the lab index:
        ' "C:\labs\ospf.net" with gintlabind 7 gives "ospf_guidemo_7.con". A path without a
        ' backslash makes InStrRev return 0, so Mid keeps the whole string; "a.b.net" keeps only
        ' "a".
        Dim intlen As Integer = InStrRev(expfilepath, "\")
        Dim tmpexpfilename As String = Mid(expfilepath, intlen + 1)
        tmpexpfilename = Split(tmpexpfilename, ".")(0)
        tmpexpfilename = tmpexpfilename & "_guidemo_" & gintlabind & ".con"

        ' The name is stored before the file is written; functocheck_labattempted later returns it
        ' only when the file also exists in the user_guiconf folder.
        Dim cmd3 As New OleDbCommand("update Lab_DemoGUIExercises set lab_conf_filename=? where labind=" & gintlabind, con)
        cmd3.Parameters.AddWithValue("?", tmpexpfilename)
        cmd3.ExecuteNonQuery()

        ' Files go in the user_guiconf subfolder of gstrpath; check_configurationfile_exists and
        ' lastattempted_configfile prepend the same folder when reading.
        Dim tmpexportpath As String = gstrpath & "\user_guiconf\" & tmpexpfilename

        ' Any earlier save for the same base name and lab index is removed so the new file starts
        ' empty.
        If File.Exists(tmpexportpath) Then File.Delete(tmpexportpath)
        Using sw As StreamWriter = File.CreateText(tmpexportpath)

            ' Sections are written in a fixed order that the loaders depend on: each reader stops
            ' when it meets the header written by the next call here (vlanadd_fromfile stops at
            ' "<mac information>", for example), so moving, adding or removing a call means
            ' changing the stop string in the reader of the section before it.
            save_deviceinfotofile(sw)
            save_netdgmpath(sw)
            Saveriprouting_tblinfo(sw)
            saveospfrouting_tblinfo(sw)
            save_eigrproutingtblinfo(sw)
            save_networkdescription(sw)
            save_vlaninfotofile(sw)
            save_macaddtofile(sw)
            save_portsecuritytblinfo(sw)
            save_frame_maptblinfo(sw)
            save_int_deviceinfotofile(sw)
            save_intdetinfotofile(sw)
            save_virtuallinktofile(sw)
            save_NATdevtblinfotofile(sw)
            save_NATmaptblinfotofile(sw)
            save_accesslisttblinfo(sw)
            save_extaccesslisttblinfo(sw)
            save_namedacllist(sw)
            save_namedacllistdet(sw)
            save_arptbl_macaddtofile(sw)
            save_ipv6tblinfotofile(sw)
            save_dhcptblinfotofile(sw)
            save_bgptblinfotofile(sw)
            save_bgpnegtblinfotofile(sw)
            save_routeredist_tblinfotofile(sw)
            save_devcoordinfotofile(sw)
            save_eigrpasnumtofile(sw)
            save_devconntypetofile(sw)
            save_imagecoordinatestofile(sw)
            save_mplsdet_tofile(sw)
            save_natpooltblinfotofile(sw)
            sw.Close()
        End Using


    End Sub
    ''' <summary>
    ''' Writes nat_pool as the final section. natpool_fromfile reads from its header to the end of
    ''' the file with no stop header, so this must stay the last call in
    ''' save_labattempted_configurationfile.
    ''' </summary>
    Private Sub save_natpooltblinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("nat pool")

        Dim cmd13 As New OleDbCommand("SELECT * FROM nat_pool", con)
        Dim dr13 As OleDbDataReader = cmd13.ExecuteReader
        ' One record per row of nat_pool; an empty table writes only the header line.
        While dr13.Read

            Dim intcols13 As Integer = dr13.FieldCount
            Dim strtmp13 As String
            Dim intrc13 As Integer = 0

            For rc13 = 0 To intcols13 - 1

                strtmp13 = ""
                ' Null and empty values both become a blank line, so every record has exactly
                ' FieldCount lines before its "EOR": a row (1, NULL, "pool1") is written as "1",
                ' "", "pool1", "EOR". Booleans come out as "True" or "False", the two strings the
                ' UPDATE-based loaders test for.
                If CStr(IIf(IsDBNull(dr13.Item(rc13)), "", dr13.Item(rc13))) <> "" Then strtmp13 = dr13.Item(rc13)
                sw.WriteLine(strtmp13)
            Next
            sw.WriteLine("EOR")
        End While
        dr13.Close()
    End Sub
    ''' <summary>
    ''' Writes MPLS_prot_det; mplsdetfromfile reads these records until the "nat pool" header that
    ''' the next call writes.
    ''' </summary>
    Private Sub save_mplsdet_tofile(ByVal sw As StreamWriter)
        sw.WriteLine("mplsdet")


        Dim cmd12 As New OleDbCommand("SELECT * FROM MPLS_prot_det", con)
        Dim dr12 As OleDbDataReader = cmd12.ExecuteReader
        While dr12.Read

            Dim intcols12 As Integer = dr12.FieldCount
            Dim strtmp12 As String
            Dim intrc12 As Integer = 0

            For rc12 = 0 To intcols12 - 1

                strtmp12 = ""
                If CStr(IIf(IsDBNull(dr12.Item(rc12)), "", dr12.Item(rc12))) <> "" Then strtmp12 = dr12.Item(rc12)
                sw.WriteLine(strtmp12)
            Next
            sw.WriteLine("EOR")
        End While
        dr12.Close()
    End Sub
    ''' <summary>
    ''' Writes dev_conntype; deviceconntype_fromfile stops at "image_coordinates", written by the
    ''' call that follows in the save order.
    ''' </summary>
    Private Sub save_devconntypetofile(ByVal sw As StreamWriter)
        sw.WriteLine("dev_conntype")

        Dim cmd As New OleDbCommand("select * from dev_conntype", con)
        Dim dr12 As OleDbDataReader = cmd.ExecuteReader
        While dr12.Read

            Dim intcols2 As Integer = dr12.FieldCount
            Dim strtmp2 As String
            Dim intrc2 As Integer = 0

            For rc2 = 0 To intcols2 - 1

                strtmp2 = ""
                If CStr(IIf(IsDBNull(dr12.Item(rc2)), "", dr12.Item(rc2))) <> "" Then strtmp2 = dr12.Item(rc2)
                sw.WriteLine(strtmp2)
            Next
            sw.WriteLine("EOR")
        End While
        dr12.Close()
    End Sub
    ''' <summary>
    ''' Stores expfilepath as a single line after the header; exppathfromfile keeps the last line
    ''' before "mplsdet" and then shortens it to start at a folder marker.
    ''' </summary>
    Private Sub save_imagecoordinatestofile(ByVal sw As StreamWriter)
        sw.WriteLine("image_coordinates")
        sw.WriteLine(expfilepath)
    End Sub
    ''' <summary>
    ''' Writes eigrp_asnum; eigrpasnum_fromfile stops at the "dev_conntype" header written next.
    ''' </summary>
    Private Sub save_eigrpasnumtofile(ByVal sw As StreamWriter)
        sw.WriteLine("eigrp_asnum")

        Dim cmd11 As New OleDbCommand("select * from eigrp_asnum", con)
        Dim dr11 As OleDbDataReader = cmd11.ExecuteReader
        While dr11.Read

            Dim intcols11 As Integer = dr11.FieldCount
            Dim strtmp11 As String
            Dim intrc11 As Integer = 0

            For rc11 = 0 To intcols11 - 1

                strtmp11 = ""
                If CStr(IIf(IsDBNull(dr11.Item(rc11)), "", dr11.Item(rc11))) <> "" Then strtmp11 = dr11.Item(rc11)
                sw.WriteLine(strtmp11)
            Next
            sw.WriteLine("EOR")
        End While
        dr11.Close()
    End Sub

    ''' <summary>
    ''' The header is always written but the devicenames rows only when gblnopenexp is True, so the
    ''' section can be empty; devcoordinates_fromconfigfile then loads nothing and, because
    ''' devicenames stays empty, sets gblnopenexp to False.
    ''' </summary>
    Private Sub save_devcoordinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("device_coordinates")
        If gblnopenexp = True Then

            Dim cmd10 As New OleDbCommand("select * from devicenames", con)
            Dim dr10 As OleDbDataReader = cmd10.ExecuteReader
            While dr10.Read

                Dim intcols10 As Integer = dr10.FieldCount
                Dim strtmp10 As String
                Dim intrc10 As Integer = 0

                For rc10 = 0 To intcols10 - 1

                    strtmp10 = ""
                    If CStr(IIf(IsDBNull(dr10.Item(rc10)), "", dr10.Item(rc10))) <> "" Then strtmp10 = dr10.Item(rc10)
                    sw.WriteLine(strtmp10)
                Next
                sw.WriteLine("EOR")
            End While
            dr10.Close()
        End If
    End Sub
    ''' <summary>
    ''' Writes redist_tbl; routeredistinfo_fromfile stops at "device_coordinates".
    ''' </summary>
    Private Sub save_routeredist_tblinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("route_redist_information")

        Dim cmd10 As New OleDbCommand("select * from redist_tbl", con)
        Dim dr10 As OleDbDataReader = cmd10.ExecuteReader
        While dr10.Read

            Dim intcols10 As Integer = dr10.FieldCount
            Dim strtmp10 As String
            Dim intrc10 As Integer = 0

            For rc10 = 0 To intcols10 - 1

                strtmp10 = ""
                If CStr(IIf(IsDBNull(dr10.Item(rc10)), "", dr10.Item(rc10))) <> "" Then strtmp10 = dr10.Item(rc10)
                sw.WriteLine(strtmp10)
            Next
            sw.WriteLine("EOR")
        End While
        dr10.Close()
    End Sub
    ''' <summary>
    ''' Writes bgp_negtbl in EOR-terminated form; bgpinfo_fromfile stops at this header and
    ''' bgpneginfo_fromfile starts right after it.
    ''' </summary>
    Private Sub save_bgpnegtblinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("BGPneg-Information")

        Dim cmd9 As New OleDbCommand("select * from bgp_negtbl", con)
        Dim dr9 As OleDbDataReader = cmd9.ExecuteReader
        While dr9.Read

            Dim intcols9 As Integer = dr9.FieldCount
            Dim strtmp9 As String
            Dim intrc9 As Integer = 0

            For rc9 = 0 To intcols9 - 1

                strtmp9 = ""
                If CStr(IIf(IsDBNull(dr9.Item(rc9)), "", dr9.Item(rc9))) <> "" Then strtmp9 = dr9.Item(rc9)
                sw.WriteLine(strtmp9)
            Next
            sw.WriteLine("EOR")
        End While
        dr9.Close()
    End Sub
    ''' <summary>
    ''' Unlike most sections, BGP rows carry no "EOR": each joined row starts with its first two
    ''' columns wrapped in angle brackets, and bgpinfo_fromfile uses those bracketed lines both as
    ''' row boundaries and to rebuild the BGP device table.
    ''' </summary>
    Private Sub save_bgptblinfotofile(ByVal sw As StreamWriter)

        sw.WriteLine("<bgp information>")

        ' Joins the BGP device table to its IP table on dev_no = ref and orders by ref, so all IP
        ' rows of one device are written consecutively; a device with no IP row is left out by the
        ' inner join.
        Dim cmd8 As New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] order by [" & bgpiptbl & "].[ref] ", con)
        Dim dr8 As OleDbDataReader = cmd8.ExecuteReader

        While dr8.Read

            Dim intcols8 = dr8.FieldCount
            Dim strtmp8 As String
            Dim intrc8 As Integer
            ' Column 0 is written as "<value>", with null becoming "<>"; column 1 follows in the
            ' same form, giving for example "<3>" then "<R1>".
            strtmp8 = CStr(IIf(IsDBNull(dr8.Item(0)), "", dr8.Item(0)))
            strtmp8 = "<" & strtmp8 & ">"
            sw.WriteLine(strtmp8)
            strtmp8 = CStr(IIf(IsDBNull(dr8.Item(1)), "", dr8.Item(1)))

            strtmp8 = "<" & strtmp8 & ">"

            sw.WriteLine(strtmp8)

            ' The remaining joined columns are written one per line with nulls as blank lines;
            ' nothing terminates the row, so the next "<...>" line or the next section header
            ' marks its end.
            For rc8 = 2 To intcols8 - 1
                strtmp8 = ""

                If CStr(IIf(IsDBNull(dr8.Item(rc8)), "", dr8.Item(rc8))) <> "" Then strtmp8 = dr8.Item(rc8)
                sw.WriteLine(strtmp8)

            Next

        End While
        dr8.Close()
    End Sub
    ''' <summary>
    ''' Writes dhcp_info_tbl; DHCPinfo_fromfile stops at "&lt;bgp information&gt;".
    ''' </summary>
    Private Sub save_dhcptblinfotofile(ByVal sw As StreamWriter)

        sw.WriteLine("DHCP-Information")

        Dim cmd8 As New OleDbCommand("select * from dhcp_info_tbl", con)
        Dim dr8 As OleDbDataReader = cmd8.ExecuteReader
        While dr8.Read

            Dim intcols8 As Integer = dr8.FieldCount
            Dim strtmp8 As String
            Dim intrc8 As Integer = 0

            For rc8 = 0 To intcols8 - 1


                strtmp8 = ""
                If CStr(IIf(IsDBNull(dr8.Item(rc8)), "", dr8.Item(rc8))) <> "" Then strtmp8 = dr8.Item(rc8)
                sw.WriteLine(strtmp8)

            Next
            sw.WriteLine("EOR")
        End While
        dr8.Close()

    End Sub
    ''' <summary>
    ''' Writes IPV_Info; IPv6info_fromfile stops at "DHCP-Information".
    ''' </summary>
    Private Sub save_ipv6tblinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("IPV6-Information")

        Dim cmd7 As New OleDbCommand("select * from IPV_Info", con)
        Dim dr7 As OleDbDataReader = cmd7.ExecuteReader
        While dr7.Read

            Dim intcols7 As Integer = dr7.FieldCount
            Dim strtmp7 As String
            Dim intrc7 As Integer = 0

            For rc7 = 0 To intcols7 - 1

                strtmp7 = ""
                If CStr(IIf(IsDBNull(dr7.Item(rc7)), "", dr7.Item(rc7))) <> "" Then strtmp7 = dr7.Item(rc7)
                sw.WriteLine(strtmp7)

            Next
            sw.WriteLine("EOR")
        End While
        dr7.Close()
    End Sub
    ''' <summary>
    ''' Writes the ARP table under "MAC-Address Information", a header distinct from the "&lt;mac
    ''' information&gt;" used for mac_addr; mac_add_from_fileforrouter reads it and stops at
    ''' "IPV6-Information".
    ''' </summary>
    Private Sub save_arptbl_macaddtofile(ByVal sw As StreamWriter)

        sw.WriteLine("MAC-Address Information")

        Dim cmd4 As New OleDbCommand("select * from ARP", con)
        Dim dr4 As OleDbDataReader = cmd4.ExecuteReader
        While dr4.Read

            Dim intcols4 As Integer = dr4.FieldCount
            Dim strtmp4 As String
            Dim intrc4 As Integer = 0

            For rc4 = 0 To intcols4 - 1

                strtmp4 = ""
                If CStr(IIf(IsDBNull(dr4.Item(rc4)), "", dr4.Item(rc4))) <> "" Then strtmp4 = dr4.Item(rc4)
                sw.WriteLine(strtmp4)

            Next
            sw.WriteLine("EOR")
        End While
        dr4.Close()
    End Sub

    ''' <summary>
    ''' Writes Namd_Aclist_Det; named_acllistdet_fromfile stops at "MAC-Address Information".
    ''' </summary>
    Private Sub save_namedacllistdet(ByVal sw As StreamWriter)
        sw.WriteLine("Named acl det")

        Dim cmd2 As New OleDbCommand("SELECT * FROM Namd_Aclist_Det", con)
        Dim dr2 As OleDbDataReader = cmd2.ExecuteReader

        While dr2.Read

            Dim intcols2 As Integer = dr2.FieldCount
            Dim strtmp2 As String
            Dim intrc2 As Integer = 0

            For rc2 = 0 To intcols2 - 1


                strtmp2 = ""
                If CStr(IIf(IsDBNull(dr2.Item(rc2)), "", dr2.Item(rc2))) <> "" Then strtmp2 = dr2.Item(rc2)
                sw.WriteLine(strtmp2)

            Next
            sw.WriteLine("EOR")
        End While
        dr2.Close()


    End Sub

    ''' <summary>
    ''' Writes Namd_Aclist. Headers are matched as whole trimmed lines, so "Named acl" and the
    ''' following "Named acl det" never match each other.
    ''' </summary>
    Private Sub save_namedacllist(ByVal sw As StreamWriter)
        sw.WriteLine("Named acl")

        Dim cmd1 As New OleDbCommand("SELECT * FROM Namd_Aclist", con)
        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader

        While dr1.Read

            Dim intcols1 As Integer = dr1.FieldCount
            Dim strtmp1 As String
            Dim intrc1 As Integer = 0

            For rc1 = 0 To intcols1 - 1

                strtmp1 = ""
                If CStr(IIf(IsDBNull(dr1.Item(rc1)), "", dr1.Item(rc1))) <> "" Then strtmp1 = dr1.Item(rc1)
                sw.WriteLine(strtmp1)
            Next
            sw.WriteLine("EOR")

        End While
        dr1.Close()

    End Sub


    ''' <summary>
    ''' Writes Ext_Aclist; ExtAclistfromfile stops at "Named acl".
    ''' </summary>
    Private Sub save_extaccesslisttblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("Extended Access list")


        Dim cmd8 As New OleDbCommand("SELECT * FROM Ext_Aclist", con)
        Dim dr8 As OleDbDataReader = cmd8.ExecuteReader

        While dr8.Read

            Dim intcols8 As Integer = dr8.FieldCount
            Dim strtmp8 As String
            Dim intrc8 As Integer = 0

            For rc8 = 0 To intcols8 - 1


                strtmp8 = ""
                If CStr(IIf(IsDBNull(dr8.Item(rc8)), "", dr8.Item(rc8))) <> "" Then strtmp8 = dr8.Item(rc8)
                sw.WriteLine(strtmp8)

            Next
            sw.WriteLine("EOR")

        End While
        dr8.Close()
    End Sub
    ''' <summary>
    ''' Writes access_list; natmap_fromfile stops at this header and acclist_fromfile stops at
    ''' "Extended Access list".
    ''' </summary>
    Private Sub save_accesslisttblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("Access list")


        Dim cmd7 As New OleDbCommand("SELECT * FROM access_list", con)
        Dim dr7 As OleDbDataReader = cmd7.ExecuteReader

        While dr7.Read

            Dim intcols7 As Integer = dr7.FieldCount
            Dim strtmp7 As String
            Dim intrc7 As Integer = 0

            For rc7 = 0 To intcols7 - 1


                strtmp7 = ""
                If CStr(IIf(IsDBNull(dr7.Item(rc7)), "", dr7.Item(rc7))) <> "" Then strtmp7 = dr7.Item(rc7)
                sw.WriteLine(strtmp7)

            Next
            sw.WriteLine("EOR")

        End While
        dr7.Close()
    End Sub
    ''' <summary>
    ''' Writes the table named by tbl_nat_inout, which assigntblnameto_variable sets to "nat_inout"
    ''' during a load. natmap_fromfile fills it back by column position, so the column order at save
    ''' time must match the table's order when loading.
    ''' </summary>
    Private Sub save_NATmaptblinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("nat mapping")


        Dim cmd6 As New OleDbCommand("SELECT * FROM " & tbl_nat_inout & " ", con)
        Dim dr6 As OleDbDataReader = cmd6.ExecuteReader

        While dr6.Read

            Dim intcols6 As Integer = dr6.FieldCount
            Dim strtmp6 As String
            Dim intrc6 As Integer = 0

            For rc6 = 0 To intcols6 - 1


                strtmp6 = ""
                If CStr(IIf(IsDBNull(dr6.Item(rc6)), "", dr6.Item(rc6))) <> "" Then strtmp6 = dr6.Item(rc6)
                sw.WriteLine(strtmp6)

            Next
            sw.WriteLine("EOR")

        End While
        dr6.Close()
    End Sub
    ''' <summary>
    ''' Writes the table named by tbl_nat_dev. nat_device_fromfile does not insert these rows: it
    ''' takes the first two lines of each record as a number and a device name and updates only the
    ''' remaining columns of rows with that dev_name.
    ''' </summary>
    Private Sub save_NATdevtblinfotofile(ByVal sw As StreamWriter)

        sw.WriteLine("nat device")

        Dim cmd5 As New OleDbCommand("SELECT * FROM " & tbl_nat_dev & " ", con)
        Dim dr5 As OleDbDataReader = cmd5.ExecuteReader

        While dr5.Read

            Dim intcols5 As Integer = dr5.FieldCount
            Dim strtmp5 As String
            Dim intrc5 As Integer = 0

            For rc5 = 0 To intcols5 - 1


                strtmp5 = ""
                If CStr(IIf(IsDBNull(dr5.Item(rc5)), "", dr5.Item(rc5))) <> "" Then strtmp5 = dr5.Item(rc5)
                sw.WriteLine(strtmp5)

            Next
            sw.WriteLine("EOR")

        End While
        dr5.Close()


    End Sub
    ''' <summary>
    ''' Writes every column of the OSPF device table (osdevtble) under "virtual link";
    ''' vlink_fromfile reads it back by updating rows with a matching dev_name from column 2 onward.
    ''' </summary>
    Private Sub save_virtuallinktofile(ByVal sw As StreamWriter)
        sw.WriteLine("virtual link")

        Dim cmd4 As New OleDbCommand("SELECT * FROM   " & osdevtble & " ", con)
        Dim dr4 As OleDbDataReader = cmd4.ExecuteReader

        While dr4.Read

            Dim intcols4 As Integer = dr4.FieldCount
            Dim strtmp4 As String
            Dim intrc4 As Integer = 0

            For rc4 = 0 To intcols4 - 1

                strtmp4 = ""
                If CStr(IIf(IsDBNull(dr4.Item(rc4)), "", dr4.Item(rc4))) <> "" Then strtmp4 = dr4.Item(rc4)
                sw.WriteLine(strtmp4)

            Next
            sw.WriteLine("EOR")

        End While
        dr4.Close()
    End Sub
    ''' <summary>
    ''' Writes int_det; intdet_fromfile stops at "virtual link".
    ''' </summary>
    Private Sub save_intdetinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("intdet")

        Dim cmd3 As New OleDbCommand("SELECT * FROM  int_det ", con)
        Dim dr3 As OleDbDataReader = cmd3.ExecuteReader

        While dr3.Read

            Dim intcols3 As Integer = dr3.FieldCount
            Dim strtmp3 As String
            Dim intrc3 As Integer = 0

            For rc3 = 0 To intcols3 - 1

                strtmp3 = ""
                If CStr(IIf(IsDBNull(dr3.Item(rc3)), "", dr3.Item(rc3))) <> "" Then strtmp3 = dr3.Item(rc3)
                sw.WriteLine(strtmp3)

            Next
            sw.WriteLine("EOR")

        End While
        dr3.Close()
    End Sub
    ''' <summary>
    ''' Writes mac_addr under "&lt;mac information&gt;"; macadd_fromfile stops at "&lt;port
    ''' security&gt;".
    ''' </summary>
    Private Sub save_macaddtofile(ByVal sw As StreamWriter)

        sw.WriteLine("<mac information>")

        Dim cmd4 As New OleDbCommand("SELECT * FROM  mac_addr ", con)
        Dim dr4 As OleDbDataReader = cmd4.ExecuteReader

        While dr4.Read

            Dim intcols4 As Integer = dr4.FieldCount
            Dim strtmp4 As String
            Dim intrc4 As Integer = 0

            For rc4 = 0 To intcols4 - 1

                strtmp4 = ""
                If CStr(IIf(IsDBNull(dr4.Item(rc4)), "", dr4.Item(rc4))) <> "" Then strtmp4 = dr4.Item(rc4)
                sw.WriteLine(strtmp4)

            Next
            sw.WriteLine("EOR")

        End While
        dr4.Close()
    End Sub
    ''' <summary>
    ''' Writes port_security; port_security_fromfile stops at "framemap".
    ''' </summary>
    Private Sub save_portsecuritytblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("<port security>")


        Dim cmd5 As New OleDbCommand("SELECT * FROM  port_security ", con)
        Dim dr5 As OleDbDataReader = cmd5.ExecuteReader

        While dr5.Read

            Dim intcols5 As Integer = dr5.FieldCount
            Dim strtmp5 As String
            Dim intrc5 As Integer = 0

            For rc5 = 0 To intcols5 - 1

                strtmp5 = ""
                If CStr(IIf(IsDBNull(dr5.Item(rc5)), "", dr5.Item(rc5))) <> "" Then strtmp5 = dr5.Item(rc5)
                sw.WriteLine(strtmp5)

            Next
            sw.WriteLine("EOR")

        End While
        dr5.Close()
    End Sub
    ''' <summary>
    ''' Writes the table named by frmaptble; framemap_fromfile stops at "intdevice".
    ''' </summary>
    Private Sub save_frame_maptblinfo(ByVal sw As StreamWriter)

        sw.WriteLine("framemap")

        Dim cmd4 As New OleDbCommand("SELECT * FROM  " & frmaptble & " ", con)
        Dim dr4 As OleDbDataReader = cmd4.ExecuteReader

        While dr4.Read

            Dim intcols4 As Integer = dr4.FieldCount
            Dim strtmp4 As String
            Dim intrc4 As Integer = 0

            For rc4 = 0 To intcols4 - 1

                strtmp4 = ""
                If CStr(IIf(IsDBNull(dr4.Item(rc4)), "", dr4.Item(rc4))) <> "" Then strtmp4 = dr4.Item(rc4)

                sw.WriteLine(strtmp4)

            Next
            sw.WriteLine("EOR")

        End While
        dr4.Close()
    End Sub
    ''' <summary>
    ''' Writes int_device; intdev_fromfile stops at "intdet".
    ''' </summary>
    Private Sub save_int_deviceinfotofile(ByVal sw As StreamWriter)
        sw.WriteLine("intdevice")

        Dim cmd3 As New OleDbCommand("SELECT * FROM  int_device ", con)
        Dim dr3 As OleDbDataReader = cmd3.ExecuteReader

        While dr3.Read

            Dim intcols3 As Integer = dr3.FieldCount
            Dim strtmp3 As String
            Dim intrc3 As Integer = 0

            For rc3 = 0 To intcols3 - 1

                strtmp3 = ""
                If CStr(IIf(IsDBNull(dr3.Item(rc3)), "", dr3.Item(rc3))) <> "" Then strtmp3 = dr3.Item(rc3)
                sw.WriteLine(strtmp3)

            Next
            sw.WriteLine("EOR")

        End While
        dr3.Close()
    End Sub
    ''' <summary>
    ''' net_des may span several lines; net_des_fromfile collects every line up to "&lt;vlan
    ''' information&gt;" and rejoins them with vbCrLf, trimming each, so leading and trailing spaces
    ''' on description lines do not survive a round trip.
    ''' </summary>
    Private Sub save_networkdescription(ByVal sw As StreamWriter)

        sw.WriteLine("<description>")
        sw.WriteLine(net_des)

    End Sub
    ''' <summary>
    ''' Writes vlan_info under "&lt;vlan information&gt;", the same header that ends the description
    ''' section.
    ''' </summary>
    Private Sub save_vlaninfotofile(ByVal sw As StreamWriter)
        Dim strtmp2 As String = ""
        sw.WriteLine("<vlan information>")

        '<vlan table info>
        '-----------------
        Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM  vlan_info ", con)
        Dim dr2 As OleDbDataReader = cmd2.ExecuteReader

        While dr2.Read

            Dim intcols2 As Integer = dr2.FieldCount

            Dim intrc2 As Integer = 0

            For rc2 = 0 To intcols2 - 1

                strtmp2 = ""
                If CStr(IIf(IsDBNull(dr2.Item(rc2)), "", dr2.Item(rc2))) <> "" Then strtmp2 = dr2.Item(rc2)
                sw.WriteLine(strtmp2)

            Next
            sw.WriteLine("EOR")

        End While
        dr2.Close()

    End Sub

    ''' <summary>
    ''' Returns the column count of the router variables table; the table is opened only for its
    ''' schema, and FieldCount is available even when Read finds no row.
    ''' </summary>
    Private Function functo_retfieldcntfrom_routervariablestable() As Integer
        Dim cmd As New OleDbCommand("select * from " & rvblestble & "", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader

        Dim rvblestbllen As Integer
        dr.Read()
        rvblestbllen = dr.FieldCount
        dr.Close()

        Return rvblestbllen
    End Function

    ''' <summary>
    ''' Writes one block per device column of the router variables table: a "&lt;devno&gt;" line, a
    ''' "[column name]" line, then one "variable:value" line per row, taking the variable from
    ''' column 0. The table is queried afresh for every column, so the work grows with columns times
    ''' rows.
    ''' </summary>
    Private Sub save_deviceinfotofile(ByVal sw As StreamWriter)
        Dim rvblestbllen As Integer

        Dim cmd2 As OleDbDataReader
        Dim dr2 As OleDbDataReader
        Dim index As Integer

        Dim fieldname As String
        Dim strtmp As String
        Dim devno As String = ""


        rvblestbllen = functo_retfieldcntfrom_routervariablestable()

        index = 1
        ' With the table named "routervariables" every column after the first is a device;
        ' otherwise only the even columns 2, 4, 6 … are treated as devices.
        If rvblestble = "routervariables" Then

            ' For columns Config_Variable, R1, R2 the count is 3 and index runs from 1 to 2,
            ' giving one block for R1 and one for R2.
            For index = 1 To rvblestbllen - 1
                Dim cmd As New OleDbCommand("select * from " & rvblestble & "", con)
                cmd2 = cmd.ExecuteReader

                cmd2.Read()
                ' The column name is the device name; it is looked up in the device table by
                ' Device_Name and that row's second column is written as the device number, or
                ' "<>" when no device matches.
                fieldname = cmd2.GetName(index)
                Dim cmd1 As New OleDbCommand("select * from device where Device_Name = ? ", con)
                cmd1.Parameters.AddWithValue("?", fieldname)
                dr2 = cmd1.ExecuteReader
                devno = ""
                If dr2.HasRows Then
                    dr2.Read()
                    devno = dr2(1)
                End If
                dr2.Close()

                strtmp = "<" & devno & ">"


                sw.WriteLine(strtmp)

                strtmp = "[" & cmd2.GetName(index) & "]"
                sw.WriteLine(strtmp)

                '<<<   Write specific device information   >>>
                cmd2.Close()
                ' The schema reader is closed and the table reopened so every row is read from the
                ' start; each row yields column 0 and this device's column joined by a colon.
                Dim cmd4 As New OleDbCommand("select * from " & rvblestble & "", con)
                cmd2 = cmd4.ExecuteReader

                While cmd2.Read
                    strtmp = cmd2(0) & ":" & cmd2(index)
                    sw.WriteLine(strtmp)
                End While
                cmd2.Close()
            Next
        Else
            ' Step 2 from 2: with 7 columns the device columns are 2, 4 and 6, and column 1 and
            ' the odd columns are never written in this branch.
            For index = 2 To rvblestbllen - 1 Step 2
                Dim cmd As New OleDbCommand("select * from " & rvblestble & "", con)
                cmd2 = cmd.ExecuteReader

                cmd2.Read()
                fieldname = cmd2.GetName(index)
                Dim cmd1 As New OleDbCommand("select * from device where Device_Name = ? ", con)
                cmd1.Parameters.AddWithValue("?", fieldname)
                dr2 = cmd1.ExecuteReader
                devno = ""
                If dr2.HasRows Then
                    dr2.Read()
                    devno = dr2(1)
                End If
                dr2.Close()

                strtmp = "<" & devno & ">"


                sw.WriteLine(strtmp)

                strtmp = "[" & cmd2.GetName(index) & "]"
                sw.WriteLine(strtmp)

                '<<<   Write specific device information   >>>
                cmd2.Close()
                Dim cmd4 As New OleDbCommand("select * from " & rvblestble & "", con)
                cmd2 = cmd4.ExecuteReader

                While cmd2.Read
                    strtmp = cmd2(0) & ":" & cmd2(index)
                    sw.WriteLine(strtmp)
                End While
                cmd2.Close()

            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes ndgmpath on the same line as its "netpath:" label rather than under a separate header
    ''' line.
    ''' </summary>
    Private Sub save_netdgmpath(ByVal sw As StreamWriter)
        sw.WriteLine("netpath:" & ndgmpath)
    End Sub
    Private Sub Saveriprouting_tblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("<routing information>")


        ' Joins the RIP device table (rdevtble) to its IP table (riptbl) on dev_no = ref, ordered
        ' by rip_index; a device with no IP row is not written.
        Dim cmd4 As New OleDb.OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] order by [" & riptbl & "].[rip_index] ", con)
        Dim dr4 As OleDbDataReader = cmd4.ExecuteReader

        While dr4.Read

            Dim intcols4 As Integer = dr4.FieldCount
            Dim strtmp4 As String
            strtmp4 = dr4.Item(0)
            strtmp4 = "<" & strtmp4 & ">"
            ' Each RIP row uses the bracketed, EOR-free layout of the BGP section: "<dev_no>",
            ' "<second column>", then the remaining columns one per line.
            sw.WriteLine(strtmp4)
            strtmp4 = dr4.Item(1)

            strtmp4 = "<" & strtmp4 & ">"

            sw.WriteLine(strtmp4)

            For rc4 = 2 To intcols4 - 1

                strtmp4 = ""
                If CStr(IIf(IsDBNull(dr4.Item(rc4)), "", dr4.Item(rc4))) <> "" Then strtmp4 = dr4.Item(rc4)

                sw.WriteLine(strtmp4)

            Next

        End While
        dr4.Close()

    End Sub
    ''' <summary>
    ''' Writes the OSPF device/IP join with an explicit column list, so the file layout is fixed by
    ''' this query rather than by either table's column order.
    ''' </summary>
    Private Sub saveospfrouting_tblinfo(ByVal sw As StreamWriter)

        sw.WriteLine("<ospf information>")

        '<ip information for ospf>
        '--------------------------
        Dim cmd9 As New OleDb.OleDbCommand("select [" & osdevtble & "].[dev_no],[" & osdevtble & "].[dev_name],[" & osiptbl & "].[nw_protocol],[" & osiptbl & "].[nwnum],[" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hopmask],[" & osiptbl & "].[metric],[" & osiptbl & "].[int_status], [" & osiptbl & "].[ref],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[osip_index],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[nat_outside_int],[" & osiptbl & "].[in_acl_num],[" & osiptbl & "].[out_acl_num],[" & osiptbl & "].[nat_inside_int] from " & osdevtble & " inner join " & osiptbl & " on [" & osdevtble & "].[dev_no] = [" & osiptbl & "].[ref] order by [" & osiptbl & "].[osip_index] ", con)
        Dim dr9 As OleDbDataReader = cmd9.ExecuteReader

        While dr9.Read

            Dim intcols9 As Integer = dr9.FieldCount
            Dim strtmp9 As String
            ' Each row is written as "<dev_no>", "<dev_name>" and then the 25 listed ospf_ip
            ' values, ordered by osip_index, with no EOR line.
            strtmp9 = dr9.Item(0)
            strtmp9 = "<" & strtmp9 & ">"
            sw.WriteLine(strtmp9)
            strtmp9 = dr9.Item(1)

            strtmp9 = "<" & strtmp9 & ">"
            sw.WriteLine(strtmp9)

            For rc9 = 2 To intcols9 - 1

                strtmp9 = ""
                If CStr(IIf(IsDBNull(dr9.Item(rc9)), "", dr9.Item(rc9))) <> "" Then strtmp9 = dr9.Item(rc9)

                sw.WriteLine(strtmp9)

            Next

        End While
        dr9.Close()


        '<end of ospf device information>
    End Sub
    Private Sub save_eigrproutingtblinfo(ByVal sw As StreamWriter)


        sw.WriteLine("<eigrp information>")

        '<ip information for eigrp>
        '--------------------------
        Dim cmd10 As New OleDb.OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] order by [" & eiiptbl & "].[eiip_index] ", con)
        ' Writes the EIGRP device/IP join ordered by eiip_index in the same bracketed, EOR-free
        ' layout; the section ends where "<description>" begins.
        Dim dr10 As OleDbDataReader = cmd10.ExecuteReader

        While dr10.Read

            Dim intcols10 As Integer = dr10.FieldCount
            Dim strtmp10 As String
            strtmp10 = dr10.Item(0)
            strtmp10 = "<" & strtmp10 & ">"
            sw.WriteLine(strtmp10)
            strtmp10 = dr10.Item(1)

            strtmp10 = "<" & strtmp10 & ">"

            sw.WriteLine(strtmp10)

            For rc10 = 2 To intcols10 - 1

                strtmp10 = ""
                If CStr(IIf(IsDBNull(dr10.Item(rc10)), "", dr10.Item(rc10))) <> "" Then strtmp10 = dr10.Item(rc10)


                sw.WriteLine(strtmp10)

            Next

        End While
        dr10.Close()


    End Sub

    ''' <summary>
    ''' Runs when a lab is finished: decides whether every attempted answer for the lab succeeded,
    ''' stores that as lab_completed and last_attempted, and saves the configuration. A lab already
    ''' marked completed is neither re-evaluated nor saved.
    ''' </summary>
    Public Sub save_labcompleted()
        ' Index 0 means no lab is selected and an empty experiment path leaves nothing to save, so
        ' both return without touching the database.
        If gintlabind = 0 Then
            Exit Sub
        Else
            If expfilepath = "" Then Exit Sub

            Dim cmd As OleDbDataReader
            Dim intattemptedcnt As Integer
            Dim intpassedcnt As Integer
            Dim blnlabpassed As Boolean
            Dim blnlabcompleted As Boolean


            '*************************************
            'checks if 'lab_completed=yes' for this lab. If so then labsuccessful is have been checked prior to this event
            'if 'lab_completed=no' then it needs to be compared in this sub routine
            Dim cmd4 As OleDbCommand
            cmd4 = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & gintlabind, con)
            cmd = cmd4.ExecuteReader
            If cmd.HasRows Then
                cmd.Read()
                ' lab_completed is read by position as column 6 of the lab row; if no row exists
                ' for the index the flag stays False and the lab is evaluated as unfinished.
                blnlabcompleted = cmd(6)

            End If
            cmd.Close()


            If blnlabcompleted = False Then
                intattemptedcnt = 0
                ' Counts every answer row for the lab, successful or not.
                Dim cmd5 As New OleDbCommand("select count(*) from Lab_DemoGUIAnswers where labind=" & gintlabind, con)
                cmd = cmd5.ExecuteReader
                If cmd.HasRows Then
                    cmd.Read()
                    intattemptedcnt = cmd(0)

                End If
                cmd.Close()

                '***********************************************************************************
                'checks if the number of commmands attempted equals the commands identified as correct
                '       if yes then lab was success and sets labcompleted to true
                '       else lab will not count as completed


                '******************

                intpassedcnt = 0
                ' Counts only the answers with labsuccess = yes for the same lab.
                Dim cmd6 As New OleDbCommand("select count(*) from Lab_DemoGUIAnswers where labind=" & gintlabind & " and labsuccess=" & "yes", con)
                cmd = cmd6.ExecuteReader
                If cmd.HasRows Then
                    cmd.Read()
                    intpassedcnt = cmd(0)
                End If
                cmd.Close()
                ' The lab passes only when some answers succeeded and all of them did: 5 attempted
                ' with 5 successful passes, 5 with 4 fails, and 0 with 0 fails because the passed
                ' count is zero.
                If intpassedcnt <> 0 Then
                    If intattemptedcnt = intpassedcnt Then
                        blnlabpassed = True
                    End If
                End If

                'checks if the 'lab_completed' flag is yes for this lab, 
                ' - if yes then next time dont save the lab
                ' - if no perform a check 'if lab compelted is no then acccording to count of command attempted and count of commands passed write lab completed to database = yes or no as required
                '--------------------------------------------------------------------------------------------------------------------------                
                If blnlabpassed = True Then
                    ' Both outcomes mark the lab as last attempted, which functocheck_labattempted
                    ' requires before it offers the saved file; only a pass sets lab_completed to
                    ' yes.
                    cmd4 = New OleDbCommand("update Lab_DemoGUIExercises set last_attempted=yes,lab_completed=yes where labind=" & gintlabind, con)
                    cmd4.ExecuteNonQuery()
                Else
                    'sets to that the starting point of the lab has not been attempted
                    cmd4 = New OleDbCommand("update Lab_DemoGUIExercises set last_attempted=yes,lab_completed=No where labind=" & gintlabind, con)
                    cmd4.ExecuteNonQuery()

                End If
                'enable the lab attempted flag to setup the process to save configuration

                If gstrlabtype = "ccp" Then
                    ' The file is written after the flags are updated, so a failed lab also gets a
                    ' saved configuration to reload next time.
                    save_labattempted_configurationfile()
                ElseIf gstrlabtype = "wlc" Then
                    proctosave_wlcconf()
                End If

            Else
                ' An already completed lab only clears lab_reset, and this UPDATE has no WHERE
                ' clause, so it applies to every row of Lab_DemoGUIExercises.
                cmd4 = New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                cmd4.ExecuteNonQuery()
                Exit Sub
            End If


        End If




    End Sub

    ''' <summary>
    ''' Returns the configuration file name to reload for the current lab, or "" when there is none;
    ''' it also sets lab_name from the lab row as a side effect.
    ''' </summary>
    Public Function functocheck_labattempted() As String
        Dim strconfigfname As String = ""
        ''---------------------------------------------
        Dim blnlastattemptedlabflg As Boolean
        Dim cmd As OleDbDataReader
        Dim cmd11 As OleDbCommand
        cmd11 = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & gintlabind, con)
        cmd = cmd11.ExecuteReader
        If cmd.HasRows Then
            cmd.Read()
            ' Columns are read by position: 4 is the last-attempted flag, 7 the configuration file
            ' name (null read as "") and 1 the lab name.
            blnlastattemptedlabflg = cmd(4)
            strconfigfname = IIf(IsDBNull(cmd(7)), "", cmd(7))
            lab_name = cmd(1)

        End If
        cmd.Close()

        If blnlastattemptedlabflg = True Then
            ' A name is returned only when the lab was last attempted, the stored name is neither
            ' empty nor "NA", and the file still exists in the user_guiconf folder; any failed
            ' check yields "".
            If strconfigfname <> "" And strconfigfname <> "NA" Then
                functocheck_labattempted = strconfigfname
                If check_configurationfile_exists(strconfigfname) = False Then functocheck_labattempted = ""
            Else
                functocheck_labattempted = ""

            End If
        Else
            functocheck_labattempted = ""
        End If

    End Function

    Private Function check_configurationfile_exists(ByVal strconfigfname As String) As Boolean
        If System.IO.File.Exists(gstrpath & "\user_guiconf\" & strconfigfname) Then

            check_configurationfile_exists = True
        Else

            check_configurationfile_exists = False
        End If
    End Function

    ''---------------------------------------------
    Public Sub lastattempted_configfile(ByVal strconfigfilename As String)

        ' Reloads a saved lab: the name, as returned by functocheck_labattempted, becomes a full
        ' path under user_guiconf, tables are cleared and rebuilt, and each section loader then
        ' rereads the file on its own.
        strconfigfilename = gstrpath & "\user_guiconf\" & strconfigfilename

        If strconfigfilename = "" Then
            Exit Sub
        End If

        ' The table-name variables must be set before the steps below, since the frame_map delete,
        ' the router variables rebuild and several loaders build their SQL from them.
        Call assigntblnameto_variable()

        net_des = ""

        ' Empties the device, VLAN, MAC, port-security, interface, eth_iplist and sw_riplist
        ' tables before any row is read from the file.
        Call clearthetable_entries()

        ' frame_map is emptied here because framemap_fromfile only inserts, so the file's rows
        ' replace the current ones.
        Dim cmd13 As New OleDbCommand(" DELETE * from " & frmaptble, con)
        cmd13.ExecuteNonQuery()


        '<<<    make a routervariablestable replica table  >>>
        '-----------------------------------------------------
        Call insertinto_routervariablestable()


        '<<<   remove the first column = "Config_Varibale" from routervariables table  >>>
        '----------------------------------------------------------------------------------
        Call delcolumn()
        ' openfile receives the full path; device_id_populate, which follows, reads ospf_dev and
        ' ospf_ip as they stand after it.
        Call openfile(strconfigfilename)

        device_id_populate()

        '<<<    function to retrieve the device used and index  >>>
        '--------------------------------------------------------
        Call fetchthedevusedandind()

        ' Each section loader opens the file itself and seeks its own header, so none depends on
        ' where another left off in the file.
        net_des_fromfile(strconfigfilename)
        vlanadd_fromfile(strconfigfilename)
        macadd_fromfile(strconfigfilename)
        port_security_fromfile(strconfigfilename)
        framemap_fromfile(strconfigfilename)

        '<<<    remove pcswitch from inttble  >>>
        '-------------------------------------------
        Call rempcswitchfrom_inttbl()
        ' Both interface loaders also empty their own table before inserting.
        intdev_fromfile(strconfigfilename)
        intdet_fromfile(strconfigfilename)

        ' vlink_fromfile and nat_device_fromfile only UPDATE rows that already carry a matching
        ' dev_name; they add no rows.
        vlink_fromfile(strconfigfilename)
        nat_device_fromfile(strconfigfilename)
        ' natmap_fromfile and natpool_fromfile add a temporary rec_index column and drop it again
        ' before returning, also when they fail.
        natmap_fromfile(strconfigfilename)


        acclist_fromfile(strconfigfilename)
        ExtAclistfromfile(strconfigfilename)
        named_acllist_fromfile(strconfigfilename)
        named_acllistdet_fromfile(strconfigfilename)

        mac_add_from_fileforrouter(strconfigfilename)

        IPv6info_fromfile(strconfigfilename)

        DHCPinfo_fromfile(strconfigfilename)
        bgpinfo_fromfile(strconfigfilename)

        bgpneginfo_fromfile(strconfigfilename)
        routeredistinfo_fromfile(strconfigfilename)
        ' devcoordinates_fromconfigfile also sets gblnopenexp from whether devicenames ends up
        ' holding rows, which save_devcoordinfotofile checks on the next save.
        devcoordinates_fromconfigfile(strconfigfilename)
        eigrpasnum_fromfile(strconfigfilename)
        deviceconntype_fromfile(strconfigfilename)
        ' exppathfromfile overwrites the shared expfilepath, which the next save uses to name its
        ' file.
        exppathfromfile(strconfigfilename)
        mplsdetfromfile(strconfigfilename)
        natpool_fromfile(strconfigfilename)

        fetchdatafrom_ethiplisttable()
        add_sw_riplist()


        'load config
        If blnfncopy = True Then
            fetch_runningconfigdetails()
            blnfncopy = False
        End If

        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False

        MsgBox("Lab Exercise has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")


    End Sub
    ''' <summary>
    ''' Points the shared table-name variables at the base tables; queries in this module that
    ''' concatenate these names use whatever was last assigned, and lastattempted_configfile assigns
    ''' them first.
    ''' </summary>
    Private Sub assigntblnameto_variable()

        rvblestble = "routervariables"
        rdevtble = "rout_dev"
        riptbl = "route_ip"

        osdevtble = "ospf_dev"
        osiptbl = "ospf_ip"
        eidevtble = "eigrp_dev"
        eiiptbl = "eigrp_ip"
        tbl_nat_dev = "nat_dev"
        tbl_nat_inout = "nat_inout"

        frdevtble = "frame_device"
        friptble = "frame_ip"
        frmaptble = "frame_map"

        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"

    End Sub

    Private Sub clearthetable_entries()

        '<<<   clear the existing values  >>>
        '-------------------------------------
        Dim cmd9 As New OleDbCommand("DELETE * from device", con)
        cmd9.ExecuteNonQuery()

        Dim cmd10 As New OleDbCommand("DELETE * from vlan_info", con)
        cmd10.ExecuteNonQuery()

        Dim cmd11 As New OleDbCommand("DELETE * from mac_addr", con)
        cmd11.ExecuteNonQuery()

        Dim cmd12 As New OleDbCommand("DELETE * from port_security", con)
        cmd12.ExecuteNonQuery()

        Dim cmd15 As New OleDbCommand("DELETE * from int_device", con)
        cmd15.ExecuteNonQuery()

        Dim cmd16 As New OleDbCommand("DELETE * from int_det", con)
        cmd16.ExecuteNonQuery()

        Dim cmd14 As New OleDbCommand("DELETE * from eth_iplist", con)
        cmd14.ExecuteNonQuery()

        Dim cmd17 As New OleDbCommand("DELETE * from sw_riplist", con)
        cmd17.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Recreates the router variables table with a single Config_Variable TEXT column holding one
    ''' row per config_template entry. DROP TABLE runs unconditionally, so the table must already
    ''' exist or the load stops here with an exception.
    ''' </summary>
    Private Sub insertinto_routervariablestable()

        Dim cmd As New OleDbCommand("DROP TABLE " & rvblestble, con)
        cmd.ExecuteNonQuery()
        Dim cmd1 As New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmd1.ExecuteNonQuery()

        Dim cmd2 As OleDbDataReader

        Dim cmd3 As New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)

        cmd2 = cmd3.ExecuteReader

        While cmd2.Read

            ' Each template value is inserted through a parameter, one INSERT per template row.
            Dim strtmp As String = cmd2.Item(0)
            Dim cmda As New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmda.Parameters.AddWithValue("?", strtmp)
            cmda.ExecuteNonQuery()

        End While
        cmd2.Close()

    End Sub

    ''' <summary>
    ''' Sets each OSPF device's device_id to the numerically highest dotted IPv4 address among its
    ''' ospf_ip rows, comparing addresses as 12-character strings made by zero-padding each octet to
    ''' three digits.
    ''' </summary>
    Private Sub device_id_populate()
        Dim drovd As OleDbDataReader
        Dim drovip As OleDbDataReader

        Dim chkdevno As Integer = 0
        Dim chkipadd As String = ""


        '<<<   Retrieving the ospf devices information  >>>
        '---------------------------------------------------
        Dim cmdrout As New OleDb.OleDbCommand("SELECT * from ospf_dev ", con)
        drovd = cmdrout.ExecuteReader

        While drovd.Read

            ' dev_no comes from column 0 of ospf_dev and is concatenated into both the ospf_ip
            ' query and the UPDATE.
            chkdevno = drovd.Item(0)
            ''*****************************************************************
            Dim cmdrouti As New OleDb.OleDbCommand("SELECT ip from  ospf_ip where ref = " & chkdevno & " ", con)
            drovip = cmdrouti.ExecuteReader

            ' The first IP row seeds the current choice; the While below continues from the second
            ' row.
            If drovip.HasRows Then

                drovip.Read()
                chkipadd = drovip.Item(0)

            End If

            While drovip.Read


                ' Both addresses must split into exactly four parts to be compared; if the current
                ' choice is not four-part but the new one is, the new one replaces it, and a new
                ' value that is not four-part is ignored.
                Dim checksplitaddr() As String = Split(chkipadd, ".")
                Dim checksplitaddr1() As String = Split(drovip.Item(0), ".")
                If UBound(checksplitaddr) = 3 And UBound(checksplitaddr1) = 3 Then

                    Dim chkipadd3 As String = checksplitaddr(0).PadLeft(3, "0"c)
                    Dim chkipadd31 As String = checksplitaddr1(0).PadLeft(3, "0"c)

                    For modcnt As Integer = 1 To 3


                        chkipadd3 = chkipadd3 & checksplitaddr(modcnt).PadLeft(3, "0"c)
                        chkipadd31 = chkipadd31 & checksplitaddr1(modcnt).PadLeft(3, "0"c)
                    Next

                    'check which is small
                    If chkipadd3 < chkipadd31 Then chkipadd = drovip.Item(0)

                ElseIf UBound(checksplitaddr1) = 3 Then

                    chkipadd = drovip.Item(0)

                End If
            End While
            drovip.Close()

            ' The update targets the table named by osdevtble, while the addresses come from the
            ' literal ospf_ip table.
            Dim cmdospf As New OleDb.OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & chkdevno, con)
            cmdospf.Parameters.AddWithValue("?", chkipadd)
            cmdospf.ExecuteNonQuery()
            ' Resetting to "UA" means a later device without any ospf_ip row is given "UA"; the
            ' first device without rows instead gets the initial empty string.
            chkipadd = "UA"

        End While

        drovd.Close()

    End Sub

    ''' <summary>
    ''' Reads the description section into net_des: the first line after "&lt;description&gt;"
    ''' starts it and each later line up to "&lt;vlan information&gt;" is appended after vbCrLf. A
    ''' file without the header leaves the reader at its end, so ReadLine returns Nothing and
    ''' net_des ends up empty.
    ''' </summary>
    Private Sub net_des_fromfile(ByVal fname As String)
        net_des = ""
        Dim tmpstr As String = ""
        If IO.File.Exists(fname) Then
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)
                If tmpstr = "<description>" Then Exit Do
            Loop

            tmpstr = reader.ReadLine
            tmpstr = Trim(tmpstr)
            net_des = tmpstr

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)

                If tmpstr = "<vlan information>" Then Exit Do

                net_des = net_des & vbCrLf & tmpstr
            Loop
            reader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Inserts vlan_info rows from the file. It takes column names and .NET types from the table's
    ''' schema, passes each trimmed line with its column's type name to configstr, joins the results
    ''' with commas, and on an EOR line runs one INSERT with that text placed directly in the VALUES
    ''' list, so configstr's output must already be valid SQL literal text for the column.
    ''' </summary>
    Private Sub vlanadd_fromfile(ByVal fname As String)


        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            ' Skips to this section's header; every line before it is discarded.
            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "<vlan information>" Then Exit Do


            Loop

            Dim cmd101 As New OleDbCommand("select * from vlan_info ", con)
            cmd2 = cmd101.ExecuteReader
            ' Read only positions the reader; GetName, GetFieldType and FieldCount come from the
            ' schema and work even on an empty table.
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0

            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                ' Stores type names such as System.String or System.Int32 by column position for
                ' configstr.
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            ' Drops the trailing comma: columns id and name become "id,name".
            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)
            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                ' Stops at the header written after this section; reaching the end of the file
                ' also ends the loop, and only records closed by EOR are inserted.
                If tmpstr = "<mac information>" Then Exit Do

                ' Only a line that starts with EOR closes a record; cnt2 returns to 0 so the next
                ' field goes to column 0 again.
                If InStr(tmpstr, "EOR") = 1 Then

                    ' An EOR directly after another, with no field lines between, leaves
                    ' strtblinfo empty and Left receives -1 and throws.
                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into vlan_info(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    ' Lines map to columns purely by position; a record with more lines than the
                    ' table has columns indexes past collist and throws, and one with fewer lines
                    ' gives the INSERT fewer values than columns, which the database rejects.
                    tmpstr = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstr & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                ' Finally closes the file even when a conversion or INSERT throws; the exception
                ' still reaches lastattempted_configfile.
                reader.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Same EOR-record load as vlanadd_fromfile, for mac_addr between "&lt;mac information&gt;" and
    ''' "&lt;port security&gt;".
    ''' </summary>
    Private Sub macadd_fromfile(ByVal fname As String)

        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "<mac information>" Then Exit Do


            Loop


            Dim cmd101 As New OleDbCommand("select * from mac_addr", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0

            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)
            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "<port security>" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then


                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into mac_addr(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstr = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstr & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            reader.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same EOR-record load for port_security, ending at "framemap".
    ''' </summary>
    Private Sub port_security_fromfile(ByVal fname As String)


        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)


                If tmpstr = "<port security>" Then Exit Do


            Loop

            Dim cmd101 As New OleDbCommand("select * from port_security", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0

            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)
            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "framemap" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into port_security(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstr = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstr & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            reader.Close()

        End If

    End Sub

    ''' <summary>
    ''' Loads the table named by frmaptble between "framemap" and "intdevice";
    ''' lastattempted_configfile empties that table first, so these inserts replace its contents.
    ''' </summary>
    Private Sub framemap_fromfile(ByVal fname As String)

        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        If IO.File.Exists(fname) Then
            Dim collist() As String


            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "framemap" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from " & frmaptble, con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0
            Dim tmpfldname As String

            For cocnt = 0 To intfieldcnt

                tmpfldname = cmd2.GetName(cocnt)
                strtblcolms = strtblcolms & tmpfldname & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)
            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "intdevice" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then


                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into " & frmaptble & "(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstr = configstr(tmpstr, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstr & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Loads int_device between "intdevice" and "intdet", emptying the table first even when the
    ''' file does not exist.
    ''' </summary>
    Private Sub intdev_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""

        Dim cmd16 As New OleDbCommand("delete * from int_device", con)
        cmd16.ExecuteNonQuery()

        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "intdevice" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from int_device", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0
            Dim tmpfldname As String

            For cocnt = 0 To intfieldcnt

                tmpfldname = cmd2.GetName(cocnt)
                strtblcolms = strtblcolms & tmpfldname & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "intdet" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then


                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into int_device(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstr = configstr(tmpstr, collist(cnt2))
                    strtblinfo = strtblinfo & tmpstr & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Loads int_det between "intdet" and "virtual link", emptying it first whether or not the file
    ''' exists.
    ''' </summary>
    Private Sub intdet_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""

        Dim colname As String
        Dim tmpstrint As String

        Dim cmd10 As New OleDbCommand("delete * from int_det", con)
        cmd10.ExecuteNonQuery()

        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "intdet" Then Exit Do

            Loop


            Dim cmd101 As New OleDbCommand("select * from int_det", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0

            For cocnt = 0 To intfieldcnt

                colname = cmd2.GetName(cocnt)
                strtblcolms = strtblcolms & colname & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "virtual link" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then


                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into int_det(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Restores the virtual-link section into the OSPF device table (osdevtble) by UPDATE rather
    ''' than INSERT. Each record's first line is converted to Integer and discarded, the second
    ''' names the device, and the following lines set columns 2, 3 and so on of every row whose
    ''' dev_name matches.
    ''' </summary>
    Private Sub vlink_fromfile(ByVal fname As String)

        If IO.File.Exists(fname) Then
            ''***********************************


            '<read file>
            '-------------
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Dim cmd5 As OleDbDataReader = Nothing
            Try

            Dim tmpstr As String

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                If tmpstr = "virtual link" Then Exit Do


            Loop

            ' First line of the first record (column 0); if the section is empty the next header
            ' appears here and the method returns at once.
            tmpstr = reader.ReadLine

            tmpstr = Trim(tmpstr)
            If tmpstr = "nat device" Then
                reader.Close()
                Exit Sub
            End If
            If tmpstr <> "" Then
                ' A non-empty first line must convert to Integer or the load throws
                ' InvalidCastException; the value itself is not used.
                Dim ifaces As Integer = tmpstr
            End If
            tmpstr = reader.ReadLine

            tmpstr = Trim(tmpstr)

            If tmpstr = "nat device" Then
                reader.Close()
                Exit Sub
            End If

            ' Column 1, the device name, selects the rows this record updates.
            Dim tmpdevname As String = tmpstr

            Dim rowid As Integer = 2
            ' The schema of osdevtble supplies column names by position; this reader stays open
            ' until Finally closes it.
            Dim cmd501 As New OleDbCommand("select * from " & osdevtble & " ", con)
            cmd5 = cmd501.ExecuteReader
            cmd5.Read()
            Dim intnocols As Integer = cmd5.FieldCount
            Dim colname As String


            Do While reader.Peek <> -1

                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                If tmpstr = "nat device" Then Exit Do

                ' After EOR the next two lines are the new record's number and device name; here
                ' the number line is converted without the empty check, so an empty line throws.
                If InStr(tmpstr, "EOR") = 1 Then
                    rowid = 2

                    tmpstr = reader.ReadLine

                    tmpstr = Trim(tmpstr)
                    If tmpstr = "nat device" Then Exit Do
                    Dim ifaces2 As Integer = tmpstr
                    tmpstr = reader.ReadLine

                    tmpstr = Trim(tmpstr)
                    If tmpstr = "nat device" Then Exit Do

                    tmpdevname = tmpstr

                Else

                    ' Lines beyond the table's column count are ignored: with 10 columns, lines
                    ' for positions 2 to 9 are applied and any further ones skipped.
                    If rowid < intnocols Then

                        colname = cmd5.GetName(rowid)

                        ' True and False, as written from Boolean columns, go into the SQL as
                        ' literals; every other value is passed as a parameter.
                        If tmpstr = "True" Or tmpstr = "False" Then
                            Dim cmd3 As New OleDbCommand("UPDATE " & osdevtble & " SET " & colname & "  = " & tmpstr & " WHERE dev_name = ? ", con)
                            cmd3.Parameters.AddWithValue("?", tmpdevname)
                            cmd3.ExecuteNonQuery()

                        Else
                            Dim cmd3 As New OleDbCommand("UPDATE " & osdevtble & " SET " & colname & "  = ? WHERE dev_name = ? ", con)
                            cmd3.Parameters.AddWithValue("?", tmpstr)
                            cmd3.Parameters.AddWithValue("?", tmpdevname)
                            cmd3.ExecuteNonQuery()

                        End If
                        rowid = rowid + 1
                    End If
                End If

            Loop
            Finally
                If cmd5 IsNot Nothing Then cmd5.Close()
                reader.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same UPDATE-by-device load as vlink_fromfile, applied to the table named by tbl_nat_dev and
    ''' reading from "nat device" to "nat mapping".
    ''' </summary>
    Private Sub nat_device_fromfile(ByVal fname As String)

        If IO.File.Exists(fname) Then

            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Dim cmd5 As OleDbDataReader = Nothing
            Try

            Dim tmpstr As String

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                If tmpstr = "nat device" Then Exit Do


            Loop

            tmpstr = reader.ReadLine

            tmpstr = Trim(tmpstr)
            If tmpstr = "nat mapping" Then
                reader.Close()
                Exit Sub
            End If
            If tmpstr <> "" Then
                Dim ifaces As Integer = tmpstr
            End If
            tmpstr = reader.ReadLine

            tmpstr = Trim(tmpstr)
            If tmpstr = "nat mapping" Then
                reader.Close()
                Exit Sub
            End If
            Dim tmpdevname As String = tmpstr

            Dim rowid As Integer = 2
            Dim cmd501 As New OleDbCommand("select * from " & tbl_nat_dev & " ", con)
            cmd5 = cmd501.ExecuteReader
            cmd5.Read()

            Dim intnocols As Integer = cmd5.FieldCount()
            Dim colname As String

            Do While reader.Peek <> -1

                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                If tmpstr = "nat mapping" Then Exit Do


                If InStr(tmpstr, "EOR") = 1 Then
                    rowid = 2

                    tmpstr = reader.ReadLine

                    tmpstr = Trim(tmpstr)
                    If tmpstr = "nat mapping" Then Exit Do
                    Dim ifaces2 As Integer = tmpstr
                    tmpstr = reader.ReadLine

                    tmpstr = Trim(tmpstr)
                    If tmpstr = "nat mapping" Then Exit Do

                    tmpdevname = tmpstr

                Else


                    If rowid < intnocols Then

                        colname = cmd5.GetName(rowid)

                        If tmpstr = "True" Or tmpstr = "False" Then
                            Dim cmd3 As New OleDbCommand("UPDATE " & tbl_nat_dev & " SET " & colname & "  = " & tmpstr & " WHERE dev_name = ? ", con)
                            cmd3.Parameters.AddWithValue("?", tmpdevname)
                            cmd3.ExecuteNonQuery()

                        Else
                            Dim cmd3 As New OleDbCommand("UPDATE " & tbl_nat_dev & " SET " & colname & "  = ? WHERE dev_name = ? ", con)
                            cmd3.Parameters.AddWithValue("?", tmpstr)
                            cmd3.Parameters.AddWithValue("?", tmpdevname)
                            cmd3.ExecuteNonQuery()

                        End If
                        rowid = rowid + 1

                    End If

                End If

            Loop
            Finally
                If cmd5 IsNot Nothing Then cmd5.Close()
                reader.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds NAT mapping rows, which have no device-name key, by giving each record a temporary
    ''' rec_index: the column is added, one placeholder row is inserted per record and filled column
    ''' by column with UPDATEs, and the column is dropped at the end.
    ''' </summary>
    Private Sub natmap_fromfile(ByVal fname As String)
        If IO.File.Exists(fname) Then


            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)

            Dim tmpstr As String

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                If tmpstr = "nat mapping" Then Exit Do


            Loop
            Dim rowid As Integer = 0

            Dim acllist_index As Integer
            Dim cmd11 As OleDbCommand
            Dim cmd7 As OleDbDataReader


            acllist_index = 0


            ' This ALTER runs before the Try, so if it fails nothing below runs, including the
            ' DROP COLUMN in Finally.
            Dim cmd14 As New OleDbCommand("ALTER TABLE " & tbl_nat_inout & " ADD COLUMN rec_index NUMBER ", con)
            cmd14.ExecuteNonQuery()
            Try
            acllist_index = acllist_index + 1
            ' Placeholder row 1 receives the first record; its other columns stay null until the
            ' UPDATEs fill them.
            Dim cmd15 As New OleDbCommand("INSERT INTO " & tbl_nat_inout & " (rec_index) VALUES (" & acllist_index & ")", con)
            cmd15.ExecuteNonQuery()

            Dim cmd501 As New OleDbCommand("select * from " & tbl_nat_inout & " ", con)

            cmd7 = cmd501.ExecuteReader
            cmd7.Read()
            ' FieldCount now includes rec_index, which comes last because it was just added, so a
            ' record with the saved number of lines never reaches it.
            Dim intnocols As Integer = cmd7.FieldCount
            Dim colname As String


            Do While reader.Peek <> -1

                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                ' This section ends at "Access list"; the end of the file also ends it.
                If tmpstr = "Access list" Then Exit Do

                ' EOR opens the next placeholder: after two records, rows 1 and 2 hold data and
                ' row 3 is an empty placeholder.
                If InStr(tmpstr, "EOR") = 1 Then
                    rowid = 0

                    acllist_index = acllist_index + 1


                    Dim cmd16 As New OleDbCommand("INSERT INTO " & tbl_nat_inout & " (rec_index) VALUES (" & acllist_index & ")", con)
                    cmd16.ExecuteNonQuery()


                Else

                    If rowid < intnocols Then

                        colname = cmd7.GetName(rowid)
                        If tmpstr = "True" Or tmpstr = "False" Then
                            ' Booleans go into the SQL as literals and other values as a
                            ' parameter; the target row is the one with the current rec_index.
                            Dim cmd3 As New OleDbCommand("UPDATE " & tbl_nat_inout & " SET " & colname & "  = " & tmpstr & " WHERE rec_index = " & acllist_index, con)
                            cmd3.ExecuteNonQuery()
                        Else
                            Dim cmd3 As New OleDbCommand("UPDATE " & tbl_nat_inout & " SET " & colname & "  = ? WHERE rec_index = " & acllist_index, con)
                            cmd3.Parameters.AddWithValue("?", tmpstr)
                            cmd3.ExecuteNonQuery()

                        End If
                        rowid = rowid + 1

                    End If

                End If

            Loop
            cmd7.Close()
            reader.Close()

            ' Removes the placeholder created after the last EOR, which holds no data and would
            ' otherwise remain as an empty row.
            cmd11 = New OleDbCommand("DELETE * from " & tbl_nat_inout & " where rec_index = " & acllist_index, con)
            cmd11.ExecuteNonQuery()
            Catch
                If cmd7 IsNot Nothing AndAlso Not cmd7.IsClosed Then cmd7.Close()
                ' On any error every row with a rec_index is deleted; rows that existed before the
                ' load have a null rec_index and are kept. The exception is rethrown after the
                ' cleanup.
                cmd11 = New OleDbCommand("DELETE * from " & tbl_nat_inout & " where rec_index IS NOT NULL", con)
                cmd11.ExecuteNonQuery()
                Throw
            Finally
                If cmd7 IsNot Nothing AndAlso Not cmd7.IsClosed Then cmd7.Close()
                reader.Close()

            ' The temporary column is dropped in Finally, after either the normal deletion or the
            ' error cleanup, so the table's columns match the saved layout again.
            cmd11 = New OleDbCommand("ALTER TABLE " & tbl_nat_inout & " DROP COLUMN rec_index ", con)
            cmd11.ExecuteNonQuery()
            End Try



        End If
    End Sub
    ''' <summary>
    ''' Loads access_list between "Access list" and "Extended Access list" with the shared
    ''' EOR-record scheme.
    ''' </summary>
    Private Sub acclist_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""

        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim colname As String
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "Access list" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from access_list", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                colname = cmd2.GetName(cocnt)
                strtblcolms = strtblcolms & colname & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)
            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "Extended Access list" Then Exit Do


                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into access_list(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop

            Finally
                reader.Close()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Loads Ext_Aclist between "Extended Access list" and "Named acl".
    ''' </summary>
    Private Sub ExtAclistfromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        Dim collist() As String

        Dim cnt2 As Integer = 0

        Dim tmpstrint As String = ""

        If IO.File.Exists(fname) Then
            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "Extended Access list" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from Ext_Aclist", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString
            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "Named acl" Then Exit Do


                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into Ext_Aclist(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Loads Namd_Aclist from "Named acl" up to "Named acl det".
    ''' </summary>
    Private Sub named_acllist_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        Dim collist() As String

        Dim cnt2 As Integer = 0

        Dim tmpstrint As String = ""

        If IO.File.Exists(fname) Then
            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "Named acl" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from Namd_Aclist", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString
            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "Named acl det" Then Exit Do


                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into Namd_Aclist(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Loads Namd_Aclist_Det from "Named acl det" up to "MAC-Address Information".
    ''' </summary>
    Private Sub named_acllistdet_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        Dim collist() As String

        Dim cnt2 As Integer = 0

        Dim tmpstrint As String = ""

        If IO.File.Exists(fname) Then
            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "Named acl det" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from Namd_Aclist_Det", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)


            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "MAC-Address Information" Then Exit Do


                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into Namd_Aclist_Det(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Loads the ARP table from "MAC-Address Information" up to "IPV6-Information".
    ''' </summary>
    Private Sub mac_add_from_fileforrouter(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""

        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String
            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "MAC-Address Information" Then Exit Do

            Loop

            Dim cmd101 As New OleDbCommand("select * from ARP", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)


            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)
                If tmpstr = "IPV6-Information" Then Exit Do


                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into ARP(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else
                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop

            Finally
                reader.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Loads IPV_Info between "IPV6-Information" and "DHCP-Information".
    ''' </summary>
    Private Sub IPv6info_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String

            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "IPV6-Information" Then Exit Do
            Loop

            Dim cmd101 As New OleDbCommand("select * from IPV_Info", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0


            ' The table is emptied only after its schema has been read, so the file's records
            ' replace the existing rows.
            Dim cmd16 As New OleDbCommand("delete * from IPV_Info", con)
            cmd16.ExecuteNonQuery()

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "DHCP-Information" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into IPv_Info(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Loads dhcp_info_tbl between "DHCP-Information" and "&lt;bgp information&gt;".
    ''' </summary>
    Private Sub DHCPinfo_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""

        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String

            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "DHCP-Information" Then Exit Do
            Loop

            Dim cmd101 As New OleDbCommand("select * from dhcp_info_tbl", con)
            cmd101.ExecuteNonQuery()
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0


            ' Emptied after the schema read, so the saved records replace the current DHCP rows.
            Dim cmd17 As New OleDbCommand("delete * from dhcp_info_tbl", con)
            cmd17.ExecuteNonQuery()
            Dim gdfgd As String

            Do While reader.Peek <> -1
                gdfgd = reader.ReadLine()

                gdfgd = Trim(gdfgd)
                If gdfgd = "<bgp information>" Then Exit Do
                If InStr(gdfgd, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)


                    Dim cmd7 As New OleDbCommand("insert into dhcp_info_tbl(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(gdfgd, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds BGP rows from the bracketed section: a "&lt;number&gt;" line starts a row, a
    ''' "&lt;name&gt;" line adds that device to the BGP device table if its number is new, and plain
    ''' lines fill the BGP IP table's columns in order. A row is inserted when the next
    ''' "&lt;number&gt;" line or "BGPneg-Information" arrives.
    ''' </summary>
    Public Sub bgpinfo_fromfile(ByVal fname As String)
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        Dim collist() As String


        Dim strdev As String = ""
        Dim tmpstr As String
        Dim ind As Integer

        Dim strrtrname As String = ""
        Dim tmpstr2 As String
        If IO.File.Exists(fname) Then


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "<bgp information>" Then Exit Do
            Loop

            strdev = ""
            strtblcolms = ""

            Dim cmd101 As New OleDbCommand("select * from " & bgpiptbl & " ", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)
            ind = 0
            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()

                tmpstr = Trim(tmpstr)
                ' At the next section header the row still being built is inserted; an empty
                ' buffer means there is no pending row.
                If tmpstr = "BGPneg-Information" And Trim(strtblinfo) <> "" Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                    Dim cmd7 As New OleDbCommand("insert into " & bgpiptbl & "(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    ind = 0
                    Exit Do

                ElseIf tmpstr = "BGPneg-Information" Then
                    Exit Do

                ElseIf (InStr(tmpstr, "<R") Or InStr(tmpstr, "<PC") Or InStr(tmpstr, "<SW") Or InStr(tmpstr, "<WS") Or InStr(tmpstr, "<2950")) = 0 Then
                    ' The ElseIf above ORs the positions of five name prefixes, which is 0 only
                    ' when none occurs, so lines without <R, <PC, <SW, <WS or <2950 come here. A
                    ' bracketed one among them is a device number line, which means device names
                    ' must begin with one of those prefixes or they are read as numbers.
                    If InStr(tmpstr, "<") > 0 Then
                        ' A new number line first inserts the previous IP row, if it has any
                        ' fields, before starting the next one.
                        If Trim(strtblinfo) <> "" Then


                            strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)

                            Dim cmd7 As New OleDbCommand("insert into " & bgpiptbl & "(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                            cmd7.ExecuteNonQuery()

                            ind = 0
                            ' Strips the brackets: "<3>" gives "3" through Mid(…, 2, Len - 2),
                            ' kept as strdev and, with a trailing comma, as the start of
                            ' strrtrname for the device insert.
                            strrtrname = Mid(tmpstr, 2, Len(tmpstr) - 2) & ","
                            strdev = strrtrname
                            strdev = Left(strdev, Len(strdev) - 1)
                            strtblinfo = ""
                        Else
                            strrtrname = Mid(tmpstr, 2, Len(tmpstr) - 2) & ","
                            strdev = strrtrname
                            strdev = Left(strdev, Len(strdev) - 1)

                        End If

                    Else

                        ' Field lines fill the BGP IP table from column 0 upward; ind restarts at
                        ' 0 for each row, so a row's field count must not exceed that table's
                        ' columns.
                        tmpstr2 = configstr(tmpstr, collist(ind))
                        '***********************************
                        strtblinfo = strtblinfo & tmpstr2 & ","
                        ind = ind + 1
                    End If

                Else


                    ' Looks up the number from the preceding number line; strdev is concatenated
                    ' unquoted, so it is used as a numeric literal.
                    Dim cmd16 As New OleDb.OleDbCommand("select * from  " & bgpdevtbl & " where dev_no = " & strdev & " ", con)
                    cmd2 = cmd16.ExecuteReader

                    ' Removes the angle brackets: "<R1>" becomes "R1".
                    tmpstr = Left(tmpstr, Len(tmpstr) - 1)
                    tmpstr = Right(tmpstr, Len(tmpstr) - 1)

                    ' Builds the VALUES text, for example "3,'R1'", for the two-column insert of
                    ' dev_no and dev_name.
                    strrtrname = strrtrname & "'" & tmpstr & "'"
                    ' The device row is inserted only when that number is not yet present, so
                    ' repeated rows for one device add it once.
                    If Not cmd2.HasRows Then
                        cmd2.Read()

                        Dim cmd17 As New OleDb.OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & strrtrname & ")", con)
                        cmd17.ExecuteNonQuery()

                        strrtrname = ""

                    End If
                    cmd2.Close()

                End If

            Loop
            Finally
                If cmd2 IsNot Nothing AndAlso Not cmd2.IsClosed Then cmd2.Close()
                reader.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads bgp_negtbl from "BGPneg-Information" up to "route_redist_information", emptying it
    ''' after its schema is read.
    ''' </summary>
    Public Sub bgpneginfo_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "BGPneg-Information" Then Exit Do
            Loop
            Dim cmd101 As New OleDbCommand("select * from bgp_negtbl", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Dim cmd16 As New OleDbCommand("delete * from bgp_negtbl", con)
            cmd16.ExecuteNonQuery()


            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "route_redist_information" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then
                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into bgp_negtbl(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Loads redist_tbl from "route_redist_information" up to "device_coordinates", emptying it
    ''' after its schema is read.
    ''' </summary>
    Public Sub routeredistinfo_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "route_redist_information" Then Exit Do
            Loop

            Dim cmd101 As New OleDbCommand("select * from redist_tbl", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Dim cmd16 As New OleDbCommand("delete * from redist_tbl", con)
            cmd16.ExecuteNonQuery()


            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "device_coordinates" Then Exit Do
                If InStr(tmpstr, "EOR") = 1 Then
                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into redist_tbl(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Replaces devicenames with the records from "device_coordinates" up to "eigrp_asnum", then
    ''' sets gblnopenexp from whether devicenames holds any row.
    ''' </summary>
    Public Sub devcoordinates_fromconfigfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""
        Dim collist() As String


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "device_coordinates" Then Exit Do
            Loop


            Dim cmd101 As New OleDbCommand("select * from devicenames", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Dim cmd16 As New OleDbCommand("delete * from devicenames", con)
            cmd16.ExecuteNonQuery()

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "eigrp_asnum" Then Exit Do
                If InStr(tmpstr, "EOR") = 1 Then
                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into devicenames(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()


                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))
                    '***********************************
                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try


        End If

        ' Runs even when the file is missing, so gblnopenexp reflects the table as it stands after
        ' this call; save_devcoordinfotofile writes device coordinates only while it is True.
        Dim cmd10 As New OleDbCommand("select * from devicenames", con)
        cmd2 = cmd10.ExecuteReader
        If cmd2.HasRows = False Then
            gblnopenexp = False
        Else
            gblnopenexp = True
        End If
        cmd2.Close()

    End Sub
    ''' <summary>
    ''' Replaces eigrp_asnum with the records up to "dev_conntype".
    ''' </summary>
    Private Sub eigrpasnum_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String

            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "eigrp_asnum" Then Exit Do
            Loop

            Dim cmd101 As New OleDbCommand("select * from eigrp_asnum", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Dim cmd16 As New OleDbCommand("delete * from eigrp_asnum", con)
            cmd16.ExecuteNonQuery()

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "dev_conntype" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into eigrp_asnum(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Replaces dev_conntype with the records up to "image_coordinates".
    ''' </summary>
    Private Sub deviceconntype_fromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String

            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "dev_conntype" Then Exit Do
            Loop

            Dim cmd101 As New OleDbCommand("select * from dev_conntype", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Dim cmd16 As New OleDbCommand("delete * from dev_conntype", con)
            cmd16.ExecuteNonQuery()

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "image_coordinates" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into dev_conntype(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Restores expfilepath from the "image_coordinates" section and shortens it so that it begins
    ''' with a backslash and one of two folder markers when either is present.
    ''' </summary>
    Private Sub exppathfromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        If IO.File.Exists(fname) Then

            Dim intexppathstartind As Integer
            Dim intexppathendind As Integer

            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)
                If tmpstr = "image_coordinates" Then Exit Do
            Loop

            ' Every line before "mplsdet" overwrites expfilepath, so only the last one counts; an
            ' empty section leaves the previous value.
            Do While reader.Peek <> -1

                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)

                If tmpstr = "mplsdet" Then Exit Do

                expfilepath = tmpstr

            Loop
            reader.Close()

            ' If "labs" occurs, everything before it is dropped and a backslash added:
            ' "D:\sim\labs\ccna\a.net" becomes "\labs\ccna\a.net". The second marker's position is
            ' then measured again in the shortened path.
            intexppathstartind = InStr(expfilepath, "labs")
            intexppathendind = InStr(expfilepath, "certsim")
            If intexppathstartind > 0 Then
                expfilepath = Mid(expfilepath, intexppathstartind)
                expfilepath = "\" & expfilepath
                intexppathendind = InStr(expfilepath, "certsim")
            End If


            ' When the second marker also occurs, the path is cut again to start at it, so it
            ' takes precedence over "labs"; with neither present the path is kept unchanged.
            If intexppathendind > 0 Then
                expfilepath = Mid(expfilepath, intexppathendind)
                expfilepath = "\" & expfilepath
            End If
            '*****************
        End If

    End Sub

    ''' <summary>
    ''' Loads MPLS_prot_det from "mplsdet" up to "nat pool" with the shared EOR-record scheme.
    ''' </summary>
    Private Sub mplsdetfromfile(ByVal fname As String)
        Dim tmpstr As String = ""
        Dim cmd2 As OleDbDataReader
        Dim strtblcolms As String = ""
        Dim strtblinfo As String = ""


        Dim tmpstrint As String
        If IO.File.Exists(fname) Then
            Dim collist() As String


            '<read file>
            '******************
            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)
            Try
            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine
                tmpstr = Trim(tmpstr)

                If tmpstr = "mplsdet" Then Exit Do
            Loop

            Dim cmd101 As New OleDbCommand("select * from MPLS_prot_det", con)
            cmd2 = cmd101.ExecuteReader
            cmd2.Read()
            Dim cocnt As Integer
            Dim intfieldcnt As Integer = cmd2.FieldCount - 1

            ReDim collist(intfieldcnt)
            cocnt = 0


            For cocnt = 0 To intfieldcnt

                strtblcolms = strtblcolms & cmd2.GetName(cocnt) & ","
                collist(cocnt) = cmd2.GetFieldType(cocnt).ToString

            Next

            cmd2.Close()

            strtblcolms = Left(strtblcolms, Len(strtblcolms) - 1)

            Dim cnt2 As Integer = 0

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine()


                tmpstr = Trim(tmpstr)

                If tmpstr = "nat pool" Then Exit Do

                If InStr(tmpstr, "EOR") = 1 Then

                    strtblinfo = Left(strtblinfo, Len(strtblinfo) - 1)
                    Dim cmd7 As New OleDbCommand("insert into MPLS_prot_det(" & strtblcolms & ") values(" & strtblinfo & ")", con)
                    cmd7.ExecuteNonQuery()

                    strtblinfo = ""
                    cnt2 = 0

                Else

                    tmpstrint = configstr(tmpstr, collist(cnt2))

                    strtblinfo = strtblinfo & tmpstrint & ","
                    cnt2 = cnt2 + 1

                End If

            Loop
            Finally
                reader.Close()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Loads nat_pool, the last section, with the same temporary rec_index scheme as
    ''' natmap_fromfile but without a stop header: it reads to the end of the file.
    ''' </summary>
    Private Sub natpool_fromfile(ByVal fname As String)
        Dim cmd2 As OleDbDataReader
        Dim tmpstr As String = ""
        If IO.File.Exists(fname) Then

            Dim myfile As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim reader As New System.IO.StreamReader(myfile)

            Do While reader.Peek <> -1
                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)
                If tmpstr = "nat pool" Then Exit Do


            Loop
            Dim rowid As Integer = 0

            Dim acllist_index As Integer
            Dim cmd11 As OleDbCommand


            acllist_index = 0


            ' Added before the Try; if this ALTER fails, no rows are inserted and no DROP COLUMN
            ' runs.
            Dim cmd14 As New OleDbCommand("ALTER TABLE nat_pool ADD COLUMN rec_index NUMBER ", con)
            cmd14.ExecuteNonQuery()
            Try
            acllist_index = acllist_index + 1
            Dim cmd15 As New OleDbCommand("INSERT INTO nat_pool (rec_index) VALUES (" & acllist_index & ")", con)
            cmd15.ExecuteNonQuery()

            Dim cmd501 As New OleDbCommand("select * from nat_pool ", con)

            cmd2 = cmd501.ExecuteReader
            cmd2.Read()
            ' FieldCount - 1 leaves out rec_index, the column just appended, so field lines can
            ' set only the saved columns: with nine saved columns a tenth line is ignored.
            Dim intnocols As Integer = cmd2.FieldCount - 1
            Dim colname As String


            ' With no stop header every remaining line is treated as data, so any text after this
            ' section would be written into nat_pool columns.
            Do While reader.Peek <> -1

                tmpstr = reader.ReadLine

                tmpstr = Trim(tmpstr)

                If InStr(tmpstr, "EOR") = 1 Then
                    rowid = 0

                    acllist_index = acllist_index + 1


                    Dim cmd16 As New OleDbCommand("INSERT INTO nat_pool (rec_index) VALUES (" & acllist_index & ")", con)
                    cmd16.ExecuteNonQuery()


                Else

                    If rowid < intnocols Then

                        colname = cmd2.GetName(rowid)
                        If tmpstr = "True" Or tmpstr = "False" Then
                            Dim cmd3 As New OleDbCommand("UPDATE nat_pool SET " & colname & "  = " & tmpstr & " WHERE rec_index = " & acllist_index, con)
                            cmd3.ExecuteNonQuery()
                        Else
                            Dim cmd3 As New OleDbCommand("UPDATE nat_pool SET " & colname & "  = ? WHERE rec_index = " & acllist_index, con)
                            cmd3.Parameters.AddWithValue("?", tmpstr)
                            cmd3.ExecuteNonQuery()

                        End If
                        rowid = rowid + 1

                    End If

                End If

            Loop
            reader.Close()
            cmd2.Close()
            ' Deletes the empty placeholder inserted after the final EOR.
            cmd11 = New OleDbCommand("DELETE * from nat_pool where rec_index = " & acllist_index, con)
            cmd11.ExecuteNonQuery()
            Catch
                If cmd2 IsNot Nothing AndAlso Not cmd2.IsClosed Then cmd2.Close()
                ' On error, the rows carrying a rec_index, which are the ones this load added, are
                ' removed and the exception is rethrown.
                cmd11 = New OleDbCommand("DELETE * from nat_pool where rec_index IS NOT NULL", con)
                cmd11.ExecuteNonQuery()
                Throw
            Finally
                If cmd2 IsNot Nothing AndAlso Not cmd2.IsClosed Then cmd2.Close()
                reader.Close()

            ' The temporary column is dropped whether the load succeeded or failed.
            cmd11 = New OleDbCommand("ALTER TABLE nat_pool DROP COLUMN rec_index ", con)
            cmd11.ExecuteNonQuery()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Rewrites an interface label containing "WAN Slot" by moving the slot digit in front of the
    ''' slash: "WAN Slot 1/01" becomes "01/1". Other labels are returned unchanged.
    ''' </summary>
    Public Function functocheck_waninterfaces(ByVal strtmpinterfacetype As String) As String

        'searches for the first occurance of the character '/' from the last
        If InStr(strtmpinterfacetype, "WAN Slot") > 0 Then
            Dim lastindexofstroccurance As Integer = InStrRev(strtmpinterfacetype, "/")
            ' Only the single character before the last slash is taken as the slot, so a two-digit
            ' slot keeps just its last digit.
            Dim strtmpSlotNum_Port_subport_type As String = Mid(strtmpinterfacetype, lastindexofstroccurance - 1)
            Dim tmpsplitstr() As String = Split(strtmpSlotNum_Port_subport_type, "/")
            Dim tmpstrslotnum As String = tmpsplitstr(0)
            Dim tmpstrport_subport As String = tmpsplitstr(1)
            Dim strport As String
            Dim strsubport As String

            ' With a dot, the last three characters are the subport and the rest the port; without
            ' one, only the last character is the subport. The port part must have at least that
            ' many characters, or Left receives a negative length and throws.
            If InStr(tmpstrport_subport, ".") > 0 Then
                strport = Left(tmpstrport_subport, Len(tmpstrport_subport) - 3)
                strsubport = Right(tmpstrport_subport, 3)
            Else
                strport = Left(tmpstrport_subport, Len(tmpstrport_subport) - 1)
                strsubport = Right(tmpstrport_subport, 1)
            End If
            ' Port, then slot, then "/" and subport: port "0", slot "1" and subport "1" give
            ' "01/1".
            functocheck_waninterfaces = strport & tmpstrslotnum & "/" & strsubport

        Else
            functocheck_waninterfaces = strtmpinterfacetype
        End If

    End Function

End Module
