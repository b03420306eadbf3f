Imports System.Data.OleDb
Imports System.IO
Module modsave
    ''' <summary>
    ''' Console command text, one command per line with CRLF endings.
    ''' save_userconsolecommandsdetails rebuilds it from the answers table and
    ''' load_usertypedcommands replaces it with a file's contents, so whichever of them ran last
    ''' decides what it holds.
    ''' </summary>
    Public strtmpuserconsolecommands As String
    Public intlabattemptedcnt As Integer
    Public gintprevlabind As Integer = 0
    Public blnisfrunning As Boolean
    Public gstrprevlabname As String
    Public blnfncopy As Boolean
    Public prev_expfilepath As String
    Public strconsoleres1 As String = ""
    Public DownloadedFileLink As String = ""
    Public DwLink As String = ""

    ''' <summary>
    ''' Does nothing unless a lab index is set and a diagram path exists. It reads the current
    ''' exercise row and branches on its column 6 flag. When that flag is False, it scores the lab,
    ''' updates the status columns and writes the snapshot files. When it is True, it only clears
    ''' lab_reset.
    ''' </summary>
    Public Sub save_labcompleted()
        Dim rstable As OleDbDataReader
        If gintlabind <> 0 And expfilepath <> "" Then
            Dim lablastatt As Boolean
            ' The flag is read by ordinal position, so the column order of Lab_DemoExercises is
            ' part of the contract; reordering the table changes which value is tested.
            Dim strcmd10 As New OleDbCommand("select * from Lab_DemoExercises where labind=" & gintlabind & "", con)
            rstable = strcmd10.ExecuteReader
            If rstable.HasRows Then
                rstable.Read()
                lablastatt = rstable(6)
            End If
            rstable.Close()
            ' lablastatt keeps its default False when no exercise row matched, so a missing row
            ' still goes down the scoring and saving path.
            If lablastatt = False Then
                Dim cntsuc As Integer
                Dim cntque As Integer
                Dim strlablastatt As String = "No"
                Dim strcmd As New OleDbCommand("select count(*) from Lab_DemoAnswers where labind=" & gintlabind & "", con)
                rstable = strcmd.ExecuteReader
                If rstable.HasRows Then
                    rstable.Read()
                    cntque = rstable(0)
                End If
                rstable.Close()
                ' This uses the same labind filter as the total count plus labsuccess=yes, so
                ' cntsuc can never exceed cntque.
                Dim strcmd1 As New OleDbCommand("select count(*) from Lab_DemoAnswers where labind=" & gintlabind & " and labsuccess=yes", con)
                rstable = strcmd1.ExecuteReader
                If rstable.HasRows Then
                    rstable.Read()
                    cntsuc = rstable(0)
                End If
                rstable.Close()
                ' The lab counts as complete only when every answer row succeeded and there is at
                ' least one. For example, 3 of 3 gives "yes", 2 of 3 gives "No", and 0 of 0 gives
                ' "No", because the cntsuc <> 0 test stops an empty answer set from counting as a
                ' pass.
                If cntsuc = cntque And cntsuc <> 0 Then
                    strlablastatt = "yes"
                End If
                If strlablastatt = "yes" Then
                    ' Both branches set last_attempted to yes; only lab_completed differs, taking
                    ' the Access literal yes or No.
                    Dim strcmd15 As New OleDbCommand("update " & "" & "Lab_DemoExercises" & "" & " set last_attempted=" & "yes" & ",lab_completed=" & "yes" & " where labind=" & gintlabind & "", con)
                    strcmd15.ExecuteNonQuery()
                Else
                    Dim strcmd16 As New OleDbCommand("update " & "" & "Lab_DemoExercises" & "" & " set last_attempted=" & "yes" & ",lab_completed=" & "No" & " where labind=" & gintlabind & "", con)
                    strcmd16.ExecuteNonQuery()
                End If
                ' The snapshot is written on every attempt that reaches here, whether or not the
                ' lab was completed, and only after the status row has been updated.
                save_labattempted_configurationfile()
            Else
                ' This statement has no WHERE clause, so it sets lab_reset to no on every row of
                ' Lab_DemoExercises, not only on the current lab.
                Dim strcmd As New OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
                strcmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the output names from the diagram path. Everything up to the last backslash is
    ''' dropped, then everything from the first dot on. For expfilepath "C:\labs\ospf1.dgm" and
    ''' gintlabind 5, this gives "ospf1_demo_5.con" and "ospf1_demo_5.txt". With no backslash,
    ''' InStrRev returns 0 and Mid starts at character 1, so the whole string is kept.
    ''' </summary>
    Private Sub save_labattempted_configurationfile()
        If expfilepath <> "" Then
            Dim intstrindex As Integer = InStrRev(expfilepath, "\")
            Dim strresultconffname As String = Mid(expfilepath, intstrindex + 1)
            Dim strtmparr() As String = Split(strresultconffname, ".")
            ' Only the text before the first dot survives, so "a.b.dgm" becomes "a".
            strresultconffname = strtmparr(0)
            Dim strtxtfilename As String = strtmparr(0)
            strresultconffname = strresultconffname & "_demo_" & gintlabind & ".con"
            strtxtfilename = strtxtfilename & "_demo_" & gintlabind & ".txt"
            ' Only the bare file name is stored, not the full path. functocheck_labattempted later
            ' reads it back from column 7 and looks for it under user_conf.
            Dim strcmd1 As New OleDbCommand("update Lab_DemoExercises set lab_conf_filename=? where labind=" & gintlabind & "", con)
            strcmd1.Parameters.AddWithValue("@lab_conf_filename", strresultconffname)
            strcmd1.ExecuteNonQuery()
            ' The user_conf folder is assumed to exist; File.CreateText does not create missing
            ' directories.
            Dim labfilepath As String = App_path() & "\user_conf\" & strresultconffname
            If File.Exists(labfilepath) Then
                File.Delete(labfilepath)
            End If
            ' The order of these calls fixes the order of sections in the .con file. Each section
            ' writes its own header first, so adding, removing or moving a call changes the layout
            ' that any reader of the file has to follow.
            Using sw As StreamWriter = File.CreateText(labfilepath)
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
            ' The command text goes to a separate .txt file with the same base name, written only
            ' after the .con stream has been closed.
            save_userconsolecommandsdetails(strtxtfilename)
        End If
    End Sub

    ''' <summary>
    ''' Ignores the folder and extension of the name passed in and reads user_conf\&lt;base&gt;.txt,
    ''' where base is the text before the first dot. For example, "ospf1_demo_5.con" maps to
    ''' user_conf\ospf1_demo_5.txt, the same file save_userconsolecommandsdetails wrote. A missing
    ''' file leaves the command text empty.
    ''' </summary>
    Public Sub load_usertypedcommands(strFileName As String)
        Dim intstrindex As Integer = InStrRev(strFileName, "\")
        strFileName = Mid(strFileName, intstrindex + 1)
        Dim strtmp() As String = Split(strFileName, ".")
        strFileName = strtmp(0)
        strFileName = App_path() & "\user_conf\" & strFileName & ".txt"
        Dim strtmp2 As String
        Dim strTmpData1 As String = ""
        Dim intFreeFile As Integer
        intFreeFile = FreeFile()
        If File.Exists(strFileName) Then
            Dim sr As StreamReader = New StreamReader(strFileName)
            ' Peek returns -1 at the end of the stream. Each line read gets CRLF appended, so the
            ' result always ends with a line break when the file has any lines.
            Do While sr.Peek() <> -1
                strtmp2 = sr.ReadLine()
                strTmpData1 = strTmpData1 & strtmp2 & vbCrLf
            Loop
            sr.Close()
        End If
        strtmpuserconsolecommands = strTmpData1

    End Sub
    ''' <summary>
    ''' Rebuilds the command text from LabDemoConsole_Answers rows for this lab that are flagged
    ''' userans=yes, in the order the reader returns them. It then overwrites the named file in
    ''' user_conf with that text.
    ''' </summary>
    Private Sub save_userconsolecommandsdetails(strfilename As String)
        strtmpuserconsolecommands = ""
        Dim labfilepath As String = App_path() & "\user_conf\" & strfilename
        Dim strcmd As New OleDbCommand("select * from LabDemoConsole_Answers where labind=" & gintlabind & " and userans=yes", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()

        While (rstable.Read())
            Dim strtmp1 As String
            ' CStr on a DBNull value throws, so a null in column 1, 2 or 3 of any matching row
            ' stops the save at this point.
            strtmp1 = CStr(rstable(1))
            Dim strtmp2 As String
            strtmp2 = CStr(rstable(3))
            Dim strtmp3 As String
            strtmp3 = CStr(rstable(2))
            ' The three columns are joined with no separator, in the order column 3, column 2,
            ' column 1. If they held "a", "b" and "c", the line would be "cba".
            strtmp1 = strtmp2 & strtmp3 & strtmp1
            strtmpuserconsolecommands = strtmpuserconsolecommands & strtmp1 & vbCrLf
        End While


        rstable.Close()

        Dim intFreeFile As Integer
        intFreeFile = FreeFile()
        ' OpenMode.Output creates the file or truncates an existing one.
        FileOpen(intFreeFile, labfilepath, OpenMode.Output)
        ' PrintLine adds its own line terminator after the text, which already ends in CRLF, so
        ' the file ends with an extra blank line.
        PrintLine(intFreeFile, strtmpuserconsolecommands)
        FileClose(intFreeFile)
    End Sub
    ''' <summary>
    ''' Like most section writers here, this writes a header line and then, for each row, every
    ''' column on its own line, followed by "EOR". The number of lines per record follows
    ''' FieldCount, so adding a column to the table changes the record layout. A table with no rows
    ''' produces just the header.
    ''' </summary>
    Private Sub save_natpooltblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("nat pool")
        Dim strcmd As New OleDbCommand("SELECT * FROM nat_pool", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())
            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1
                strtmp = ""
                ' IIf evaluates both of its branches, but the DBNull test swaps nulls for ""
                ' before CStr runs. Null and empty values therefore both come out as an empty
                ' line, and a reader cannot tell them apart.
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))
                End If
                sw.WriteLine(strtmp)
                intvar = intvar + 1
            End While

            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Writes every row of MPLS_prot_det under the "mplsdet" header, using the same
    ''' one-value-per-line and "EOR" layout.
    ''' </summary>
    Private Sub save_mplsdet_tofile(sw As System.IO.StreamWriter)
        sw.WriteLine("mplsdet")
        Dim strcmd As New OleDbCommand("SELECT * FROM MPLS_prot_det", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())
            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1
                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))
                End If
                sw.WriteLine(strtmp)
                intvar = intvar + 1
            End While

            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub

    ''' <summary>
    ''' This section holds two lines: the header and the diagram path itself, with no coordinate
    ''' values.
    ''' </summary>
    Private Sub save_imagecoordinatestofile(sw As System.IO.StreamWriter)

        sw.WriteLine("image_coordinates")
        sw.WriteLine(expfilepath)
    End Sub
    ''' <summary>
    ''' Dumps dev_conntype under the "dev_conntype" header, one column value per line and "EOR"
    ''' after each row.
    ''' </summary>
    Private Sub save_devconntypetofile(sw As System.IO.StreamWriter)
        sw.WriteLine("dev_conntype")
        Dim strcmd As New OleDbCommand("select * from dev_conntype", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While

        rstable.Close()

    End Sub
    ''' <summary>
    ''' Dumps eigrp_asnum under the "eigrp_asnum" header in the same record layout.
    ''' </summary>
    Private Sub save_eigrpasnumtofile(sw As System.IO.StreamWriter)
        sw.WriteLine("eigrp_asnum")
        Dim strcmd As New OleDbCommand("select * from eigrp_asnum", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()

    End Sub
    ''' <summary>
    ''' The header is always written, but rows from devicenames follow only when gblnopenexp is
    ''' True. Otherwise the section holds just its header line.
    ''' </summary>
    Private Sub save_devcoordinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("device_coordinates")

        If gblnopenexp Then
            Dim strcmd As New OleDbCommand("select * from devicenames", con)
            Dim rstable As OleDbDataReader
            rstable = strcmd.ExecuteReader()
            While (rstable.Read())

                Dim intrcount As Integer = rstable.FieldCount
                Dim intvar As Integer = 0
                Dim strtmp As String
                While intvar <= intrcount - 1

                    strtmp = ""
                    If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                        strtmp = CStr(rstable(intvar))

                    End If


                    sw.WriteLine(strtmp)

                    intvar = intvar + 1
                End While
                sw.WriteLine("EOR")
            End While
            rstable.Close()
        End If

    End Sub

    ''' <summary>
    ''' Dumps redist_tbl under "route_redist_information", one value per line with "EOR" after each
    ''' row.
    ''' </summary>
    Private Sub save_routeredist_tblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("route_redist_information")
        Dim strcmd As New OleDbCommand("select * from redist_tbl", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps bgp_negtbl under "BGPneg-Information" in the same record layout.
    ''' </summary>
    Private Sub save_bgpnegtblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("BGPneg-Information")
        Dim strcmd As New OleDbCommand("select * from bgp_negtbl", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub

    ''' <summary>
    ''' Joins the BGP device table to its interface table on dev_no = ref and orders the rows by
    ''' ref. Both table names come from module variables. Unlike the plain dumps, this section
    ''' writes no "EOR". Each record is two bracketed lines followed by the remaining columns, so a
    ''' record is exactly FieldCount lines long.
    ''' </summary>
    Private Sub save_bgptblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("<bgp information>")
        Dim strcmd As New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] order by [" & bgpiptbl & "].[ref] ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            ' For example, a row whose first two columns hold 3 and "X" starts with the lines
            ' "<3>" and "<X>". A null here gives "<>".
            strtmp = CStr(IIf(IsDBNull(rstable(0)), "", rstable(0)))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            strtmp = CStr(IIf(IsDBNull(rstable(1)), "", rstable(1)))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            ' The loop starts at column 2 because columns 0 and 1 were already written in
            ' bracketed form.
            intvar = 2
            While intvar <= intrcount - 1
                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
        End While

        rstable.Close()

    End Sub
    ''' <summary>
    ''' Dumps dhcp_info_tbl under "DHCP-Information", one value per line with "EOR" after each row.
    ''' </summary>
    Private Sub save_dhcptblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("DHCP-Information")

        Dim strcmd As New OleDbCommand("select * from dhcp_info_tbl", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps IPV_Info under "IPV6-Information" in the same layout.
    ''' </summary>
    Private Sub save_ipv6tblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("IPV6-Information")

        Dim strcmd As New OleDbCommand("select * from IPV_Info", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' The data comes from the ARP table, even though the header reads "MAC-Address Information".
    ''' </summary>
    Private Sub save_arptbl_macaddtofile(sw As System.IO.StreamWriter)
        sw.WriteLine("MAC-Address Information")

        Dim strcmd As New OleDbCommand("select * from ARP", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub

    ''' <summary>
    ''' Dumps Namd_Aclist_Det under "Named acl det", one value per line with "EOR" after each row.
    ''' </summary>
    Private Sub save_namedacllistdet(sw As System.IO.StreamWriter)
        sw.WriteLine("Named acl det")
        Dim strcmd As New OleDbCommand("SELECT * FROM Namd_Aclist_Det", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps Namd_Aclist under "Named acl"; in the snapshot it comes just before the detail
    ''' section.
    ''' </summary>
    Private Sub save_namedacllist(sw As System.IO.StreamWriter)
        sw.WriteLine("Named acl")
        Dim strcmd As New OleDbCommand("SELECT * FROM Namd_Aclist", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps Ext_Aclist under "Extended Access list" in the standard record layout.
    ''' </summary>
    Private Sub save_extaccesslisttblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("Extended Access list")
        Dim strcmd As New OleDbCommand("SELECT * FROM Ext_Aclist", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps access_list under "Access list" in the standard record layout.
    ''' </summary>
    Private Sub save_accesslisttblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("Access list")
        Dim strcmd As New OleDbCommand("SELECT * FROM access_list", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub

    ''' <summary>
    ''' The source table is whichever one tbl_nat_inout names when the save runs, so this section
    ''' reflects the current value of that variable.
    ''' </summary>
    Private Sub save_NATmaptblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("nat mapping")
        Dim strcmd As New OleDbCommand("SELECT * FROM " & tbl_nat_inout & " ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' The source table is whichever one tbl_nat_dev names at save time; the layout is the standard
    ''' one.
    ''' </summary>
    Private Sub save_NATdevtblinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("nat device")
        Dim strcmd As New OleDbCommand("SELECT * FROM " & tbl_nat_dev & " ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()

    End Sub
    ''' <summary>
    ''' Reads every row of the table named by osdevtble, the same variable that supplies the OSPF
    ''' device table in saveospfrouting_tblinfo.
    ''' </summary>
    Private Sub save_virtuallinktofile(sw As System.IO.StreamWriter)
        sw.WriteLine("virtual link")
        Dim strcmd As New OleDbCommand("SELECT * FROM   " & osdevtble & " ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps int_det under "intdet", one value per line with "EOR" after each row.
    ''' </summary>
    Private Sub save_intdetinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("intdet")
        Dim strcmd As New OleDbCommand("SELECT * FROM  int_det ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps int_device under "intdevice" in the standard record layout.
    ''' </summary>
    Private Sub save_int_deviceinfotofile(sw As System.IO.StreamWriter)
        sw.WriteLine("intdevice")
        Dim strcmd As New OleDbCommand("SELECT * FROM  int_device ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub

    ''' <summary>
    ''' The source table name comes from frmaptble; each row is written column by column and closed
    ''' with "EOR".
    ''' </summary>
    Private Sub save_frame_maptblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("framemap")
        Dim strcmd As New OleDbCommand("SELECT * FROM  " & frmaptble & " ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps port_security under the bracketed "&lt;port security&gt;" header in the standard
    ''' record layout.
    ''' </summary>
    Private Sub save_portsecuritytblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("<port security>")
        Dim strcmd As New OleDbCommand("SELECT * FROM  port_security ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Dumps mac_addr under "&lt;mac information&gt;" in the standard record layout.
    ''' </summary>
    Private Sub save_macaddtofile(sw As System.IO.StreamWriter)
        sw.WriteLine("<mac information>")
        Dim strcmd As New OleDbCommand("SELECT * FROM  mac_addr ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Same layout as the other dumps, but its loop variables are declared once outside the row
    ''' loop and reset for each row.
    ''' </summary>
    Private Sub save_vlaninfotofile(sw As System.IO.StreamWriter)
        Dim rstable As OleDbDataReader
        Dim intvar As Integer
        Dim strtmp As String = ""
        sw.WriteLine("<vlan information>")
        Dim strcmd As New OleDbCommand("SELECT * FROM  vlan_info ", con)
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            intvar = 0
            While intvar <= intrcount - 1

                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If

                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
            sw.WriteLine("EOR")
        End While


        rstable.Close()
    End Sub
    ''' <summary>
    ''' Writes the description text held in net_des right after its header. A multi-line description
    ''' takes several lines, and no end marker follows it.
    ''' </summary>
    Private Sub save_networkdescription(sw As System.IO.StreamWriter)
        sw.WriteLine("<description>")

        sw.WriteLine(net_des)


    End Sub


    ''' <summary>
    ''' Joins the EIGRP device and interface tables on dev_no = ref, ordered by eiip_index. It uses
    ''' the same bracketed, "EOR"-free layout as the BGP section.
    ''' </summary>
    Private Sub save_eigrproutingtblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("<eigrp information>")
        Dim strcmd As New OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] order by [" & eiiptbl & "].[eiip_index] ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            ' Unlike the BGP section, columns 0 and 1 are not checked for DBNull here, so a null
            ' in either one makes CStr throw.
            strtmp = CStr(rstable(0))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            strtmp = CStr(rstable(1))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            intvar = 2
            While intvar <= intrcount - 1
                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
        End While

        rstable.Close()

    End Sub

    ''' <summary>
    ''' Same layout as the EIGRP section, but the query lists its columns explicitly. Each record is
    ''' therefore always 27 lines: dev_no and dev_name in brackets, then 25 interface columns.
    ''' Adding a column to the table changes nothing unless it is added to this list.
    ''' </summary>
    Private Sub saveospfrouting_tblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("<ospf information>")

        ' The order of this column list is the order of the lines in each record; changing it
        ' moves values to different line positions in the file.
        Dim strcmd As New OleDbCommand("select [" & osdevtble & "].[dev_no],[" & osdevtble & "].[dev_name],[" & osiptbl & "].[nw_protocol],[" & osiptbl & "].[nwnum],[" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hopmask],[" & osiptbl & "].[metric],[" & osiptbl & "].[int_status], [" & osiptbl & "].[ref],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[osip_index],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[nat_outside_int],[" & osiptbl & "].[in_acl_num],[" & osiptbl & "].[out_acl_num],[" & osiptbl & "].[nat_inside_int] from " & osdevtble & " inner join " & osiptbl & " on [" & osdevtble & "].[dev_no] = [" & osiptbl & "].[ref] order by [" & osiptbl & "].[osip_index] ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            strtmp = CStr(rstable(0))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            strtmp = CStr(rstable(1))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            intvar = 2
            While intvar <= intrcount - 1
                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
        End While

        rstable.Close()

    End Sub

    ''' <summary>
    ''' Unlike the other sections, this is a single line: the "netpath:" prefix followed directly by
    ''' ndgmpath.
    ''' </summary>
    Private Sub save_netdgmpath(sw As System.IO.StreamWriter)
        sw.WriteLine("netpath:" & ndgmpath)

    End Sub
    ''' <summary>
    ''' Joins the RIP device table to its interface table on dev_no = ref, ordered by rip_index, and
    ''' writes each record as two bracketed lines and then plain values. No "EOR" is written.
    ''' </summary>
    Private Sub Saveriprouting_tblinfo(sw As System.IO.StreamWriter)
        sw.WriteLine("<routing information>")

        Dim strcmd As New OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] order by [" & riptbl & "].[rip_index] ", con)
        Dim rstable As OleDbDataReader
        rstable = strcmd.ExecuteReader()
        While (rstable.Read())

            Dim intrcount As Integer = rstable.FieldCount
            Dim intvar As Integer = 0
            Dim strtmp As String
            strtmp = CStr(rstable(0))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            strtmp = CStr(rstable(1))
            strtmp = "<" & strtmp & ">"
            sw.WriteLine(strtmp)
            intvar = 2
            While intvar <= intrcount - 1
                strtmp = ""
                If CStr(IIf(IsDBNull(rstable(intvar)), "", rstable(intvar))) <> "" Then
                    strtmp = CStr(rstable(intvar))

                End If


                sw.WriteLine(strtmp)

                intvar = intvar + 1
            End While
        End While

        rstable.Close()



    End Sub
    ''' <summary>
    ''' Treats column 0 of the router variables table as the variable name and the other columns as
    ''' per-component values. For each chosen column it writes three things: the device name in
    ''' angle brackets, the column name in square brackets, and one "variable:value" line for every
    ''' row. The device name is column 1 of the device row whose Device_Name equals the column name.
    ''' </summary>
    Private Sub save_deviceinfotofile(sw As System.IO.StreamWriter)
        Dim intcount As Integer
        Dim intdevcntr As Integer
        Dim rstable As OleDbDataReader
        Dim rstable2 As OleDbDataReader
        Dim strstringtmp As String
        Dim strtmpdevname As String
        Dim strdevname As String = ""
        ' The count includes column 0, which is why both loops stop at intcount - 1.
        intcount = functo_retfieldcntfrom_routervariablestable()
        intdevcntr = 1
        ' When rvblestble is "routervariables", columns 1 to count-1 are each written. For
        ' example, with 5 columns, columns 1, 2, 3 and 4 are written.
        If rvblestble = "routervariables" Then
            For intdevcntr = 1 To intcount - 1


                Dim strcmd As New OleDbCommand("select * from " & rvblestble & "" & "", con)
                rstable = strcmd.ExecuteReader()
                rstable.Read()
                Dim strcompname As String
                strcompname = rstable.GetName(intdevcntr)
                ' The column name is passed as a parameter, so a name containing quotes cannot
                ' break the query text.
                Dim strcmd2 As New OleDbCommand("select * from device where Device_Name = ? ", con)
                strcmd2.Parameters.AddWithValue("@Device_Name", strcompname)


                rstable2 = strcmd2.ExecuteReader()
                strdevname = ""
                If rstable2.HasRows Then
                    rstable2.Read()
                    ' If no device matches, an empty name is written.
                    strdevname = CStr(rstable2(1))
                End If
                rstable2.Close()
                'Write the dev name
                strtmpdevname = "<" & strdevname & ">"
                sw.WriteLine(strtmpdevname)
                'Write the component name
                strstringtmp = "[" & rstable.GetName(intdevcntr) & "]"
                sw.WriteLine(strstringtmp)
                rstable.Close()


                ' The table is queried again from the start so that every row's value for this
                ' column can be written.
                Dim strcmd1 As New OleDbCommand("select * from " & rvblestble & "" & "", con)
                rstable = strcmd1.ExecuteReader()
                While (rstable.Read())
                    ' The value is taken from the column currently selected by intdevcntr, so each
                    ' block lists the whole table for one component.
                    strstringtmp = rstable(0) & ":" & rstable(intdevcntr)
                    sw.WriteLine(strstringtmp)
                End While
                rstable.Close()


            Next
        Else
            ' For any other table, only every second column starting at 2 is written. With 5 or 6
            ' columns, that means columns 2 and 4.
            For intdevcntr = 2 To intcount - 1 Step 2

                Dim strcmd As New OleDbCommand("select * from " & rvblestble & "" & "", con)
                rstable = strcmd.ExecuteReader()
                rstable.Read()
                Dim strcompname As String
                strcompname = rstable.GetName(intdevcntr)
                Dim strcmd2 As New OleDbCommand("select * from device where Device_Name = ? ", con)
                strcmd2.Parameters.AddWithValue("@Device_Name", strcompname)


                rstable2 = strcmd2.ExecuteReader()
                strdevname = ""
                If rstable2.HasRows Then
                    rstable2.Read()
                    strdevname = CStr(rstable2(1))
                End If
                rstable2.Close()
                'Write the dev name
                strtmpdevname = "<" & strdevname & ">"
                sw.WriteLine(strtmpdevname)
                'Write the component name
                strstringtmp = "[" & rstable.GetName(intdevcntr) & "]"
                sw.WriteLine(strstringtmp)
                rstable.Close()


                Dim strcmd1 As New OleDbCommand("select * from " & rvblestble & "" & "", con)
                rstable = strcmd1.ExecuteReader()
                While (rstable.Read())
                    strstringtmp = rstable(0) & ":" & rstable(intdevcntr)
                    sw.WriteLine(strstringtmp)
                End While
                rstable.Close()
            Next
        End If

    End Sub
    ''' <summary>
    ''' Returns the number of columns in the table named by rvblestble. FieldCount comes from the
    ''' result schema, so an empty table still reports its column count.
    ''' </summary>
    Private Function functo_retfieldcntfrom_routervariablestable() As Integer
        Dim rstable As OleDbDataReader
        Dim strcmd21 As New OleDbCommand("select * from " & rvblestble & "" & "", con)
        rstable = strcmd21.ExecuteReader()
        rstable.Read()
        Dim intfieldcount As Integer
        intfieldcount = rstable.FieldCount()
        rstable.Close()
        functo_retfieldcntfrom_routervariablestable = intfieldcount
    End Function



    ''' <summary>
    ''' Returns the saved snapshot file name for the current lab, or "". A name is returned only
    ''' when the attempted flag in column 4 is True, the file name in column 7 is neither empty nor
    ''' "NA", and that file exists under user_conf. As a side effect, the global lab_name is set
    ''' from column 1.
    ''' </summary>
    Public Function functocheck_labattempted() As String
        Dim phylabsaveconfdetails As String
        Dim rstable As OleDbDataReader
        Dim strcmd As New OleDbCommand("select * from Lab_DemoExercises where labind=" & gintlabind & "", con)
        Dim labattempted As Boolean
        Dim labstrtmp As String = ""
        rstable = strcmd.ExecuteReader
        ' With no matching row, labattempted stays False and lab_name is left unchanged, so the
        ' function returns "".
        If rstable.HasRows Then
            rstable.Read()
            labattempted = rstable(4)
            ' A null file name is mapped to "", which the checks below treat the same as "NA".
            labstrtmp = IIf(IsDBNull(rstable(7)), "", rstable(7))
            lab_name = rstable(1)
        End If
        rstable.Close()
        'if the lab attepmted then proceed
        If labattempted = True Then
            If labstrtmp <> "" And labstrtmp <> "NA" Then
                phylabsaveconfdetails = labstrtmp
                'check configuration file exists
                If check_configurationfile_exists(labstrtmp) = False Then
                    phylabsaveconfdetails = ""
                End If

            Else
                phylabsaveconfdetails = ""
            End If
        Else
            phylabsaveconfdetails = ""
        End If
        functocheck_labattempted = phylabsaveconfdetails

    End Function
    ''' <summary>
    ''' Builds the path from App_path() and the user_conf folder, the same place
    ''' save_labattempted_configurationfile writes to.
    ''' </summary>
    Private Function check_configurationfile_exists(ByVal strconfigfname As String) As Boolean
        check_configurationfile_exists = False
        If System.IO.File.Exists(App_path() & "\user_conf\" & strconfigfname) Then
            check_configurationfile_exists = True
        End If

    End Function
    ''' <summary>
    ''' Copies RIP data into the BGP tables in two passes over the RIP device table. The first pass
    ''' adds missing device rows; the second adds missing interface rows for each device. Rows
    ''' already present are skipped, so running it again adds only rows that are new since the last
    ''' run.
    ''' </summary>
    Public Sub addbgp_iptableinfo1()
        Dim rstable As OleDbDataReader
        Dim rstable1 As OleDbDataReader
        Dim intdevnum As Integer
        Dim strintname, stripadd, strmaskadd, strnxthopdevname, strnxthopintname, strnxthopipadd, strnxthopmaskadd As String
        Dim strdevname As String = ""

        Dim strcmd As New OleDbCommand("select * from " & rdevtble & "", con)
        rstable = strcmd.ExecuteReader()

        While (rstable.Read())
            intdevnum = rstable(0)
            strdevname = rstable(1)
            ' The existing-row check matches on both dev_no and dev_name. A device whose number is
            ' already present under a different name therefore gets an extra row.
            If checkdata_existsin_bgpdevtable(intdevnum, strdevname) = False Then
                Dim strcmd11 As New OleDbCommand("insert into " & bgpdevtbl & " (dev_no,dev_name) values(" & rstable(0) & ",?)", con)
                strcmd11.Parameters.AddWithValue("@dev_name", strdevname)
                strcmd11.ExecuteNonQuery()
            End If
        End While
        rstable.Close()


        ' This second pass starts only after all device rows have been added in the first pass.
        Dim strcmd3 As New OleDbCommand("SELECT * from " & rdevtble & "", con)
        rstable = strcmd3.ExecuteReader()

        While (rstable.Read())
            intdevnum = rstable(0)


            Dim strcmd4 As New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where ref=" & intdevnum & "", con)
            rstable1 = strcmd4.ExecuteReader

            While rstable1.Read()
                ' These columns are assigned straight to String variables, so a null in any of the
                ' seven throws an invalid cast.
                strintname = rstable1(0)
                stripadd = rstable1(1)
                strmaskadd = rstable1(2)
                strnxthopdevname = rstable1(3)
                strnxthopintname = rstable1(4)
                strnxthopipadd = rstable1(5)
                strnxthopmaskadd = rstable1(6)

                ' Duplicates are detected by device number and interface name only; an interface
                ' already present is never updated with new addresses.
                If checkdata_existsin_bgptable(intdevnum, strintname) = False Then
                    ' The RIP columns ip and mask are stored in the BGP columns ip_add and
                    ' mask_add; ref is written into the SQL text as the device number.
                    Dim strcmd5 As New OleDbCommand("insert into " & bgpiptbl & " (int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,next_hopip,next_hopmask,ref) values(?,?,?,?,?,?,?," & intdevnum & ")", con)
                    strcmd5.Parameters.AddWithValue("@int_name", strintname)
                    strcmd5.Parameters.AddWithValue("@ip_add", stripadd)
                    strcmd5.Parameters.AddWithValue("@mask_add", strmaskadd)
                    strcmd5.Parameters.AddWithValue("@next_hop_devname", strnxthopdevname)
                    strcmd5.Parameters.AddWithValue("@next_hop_intname", strnxthopintname)
                    strcmd5.Parameters.AddWithValue("@next_hopip", strnxthopipadd)
                    strcmd5.Parameters.AddWithValue("@next_hopmask", strnxthopmaskadd)
                    strcmd5.ExecuteNonQuery()
                End If

            End While
            rstable1.Close()
        End While
        rstable.Close()
    End Sub
    ''' <summary>
    ''' Returns True when at least one row of the BGP device table has this number and name.
    ''' </summary>
    Private Function checkdata_existsin_bgpdevtable(ByVal intdevnum As Integer, ByVal strdevname As String) As Boolean
        Dim rstable As OleDbDataReader
        Dim strcmd22 As New OleDbCommand("select * from " & bgpdevtbl & " where dev_no=" & intdevnum & " and dev_name=?", con)
        strcmd22.Parameters.AddWithValue("@dev_name", strdevname)
        rstable = strcmd22.ExecuteReader
        If rstable.HasRows Then
            checkdata_existsin_bgpdevtable = True
        Else
            checkdata_existsin_bgpdevtable = False
        End If
        rstable.Close()
    End Function
    ''' <summary>
    ''' Returns True when the BGP interface table already holds this interface name for device ref
    ''' intdevnum.
    ''' </summary>
    Private Function checkdata_existsin_bgptable(ByVal intdevnum As Integer, ByVal strdevintname As String) As Boolean
        Dim rstable As OleDbDataReader
        Dim strcmd22 As New OleDbCommand("select * from " & bgpiptbl & " where ref=" & intdevnum & " and int_name=?", con)
        strcmd22.Parameters.AddWithValue("@int_name", strdevintname)
        rstable = strcmd22.ExecuteReader
        If rstable.HasRows Then
            checkdata_existsin_bgptable = True
        Else
            checkdata_existsin_bgptable = False
        End If
        rstable.Close()
    End Function
    ''' <summary>
    ''' Only strings containing "WAN Slot" are rewritten; all others are returned unchanged. The
    ''' single character just before the last "/" is the slot number. The text after that "/" is
    ''' split into a prefix and a port. For example, "WAN Slot 2/Serial3" becomes "Serial2/3".
    ''' </summary>
    Public Function functocheck_waninterfaces(ByVal strtmpinterfacetype As String) As String
        If InStr(strtmpinterfacetype, "WAN Slot") > 0 Then
            Dim intres As Integer = InStrRev(strtmpinterfacetype, "/")
            ' The substring starts one character before the last "/", so only one character is
            ' taken as the slot. With "12/..." only the "2" would be kept.
            Dim strintname As String = Mid(strtmpinterfacetype, intres - 1)
            Dim strtmparr() As String = Split(strintname, "/")
            Dim strleftval As String = strtmparr(0)
            Dim strrightval As String = strtmparr(1)
            Dim strintname1 As String
            Dim strintname3 As String
            ' When the port part contains a dot, its last three characters are kept together. For
            ' example, "WAN Slot 2/Serial3.5" becomes "Serial2/3.5". Otherwise only the last
            ' character is kept as the port.
            If InStr(strrightval, ".") > 0 Then
                strintname1 = Left(strrightval, Len(strrightval) - 3)
                strintname3 = Right(strrightval, 3)
            Else
                strintname1 = Left(strrightval, Len(strrightval) - 1)
                strintname3 = Right(strrightval, 1)

            End If
            strtmpinterfacetype = strintname1 & strleftval & "/" & strintname3
            functocheck_waninterfaces = strtmpinterfacetype
        Else
            functocheck_waninterfaces = strtmpinterfacetype
        End If

    End Function
    Public Sub compactaccessdb()

    End Sub
End Module
