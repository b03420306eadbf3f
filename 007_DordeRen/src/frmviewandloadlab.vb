Imports System
Imports System.IO.File
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema

Public Class frmviewandloadlab
    'This procedure closes the current form
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butviewlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butviewlab.Click
        view_labmanual()
    End Sub

    Private Sub frmviewandloadlab_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
            Case CloseReason.TaskManagerClosing
            Case Else
        End Select
    End Sub

    Private Sub frmviewandloadlab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Displays the name of the lab to be practised
        lbllabname.Text = "Lab Exercise- " & lab_name
        ProgressBar1.Visible = False
    End Sub

    'This procedure looks up the path of the lab in the labs file and closes the form
    Private Sub view_labmanual()
        Dim labmfilepath As String = ""
        Dim labfnames = "labs-sim1_demo.txt"
        Dim service As String
        Dim part() As String
        Dim labexists As Boolean = False
        'The labs file holds labname= and labpath= lines for each lab.
        labmfilepath = gstrpath & "\" & labfnames
        If File.Exists(labmfilepath) Then
            Dim fs As FileStream = File.OpenRead(labmfilepath)
            Dim sr As New StreamReader(fs)
            Do While sr.Peek() <> -1
                part = Split(Trim(sr.ReadLine()), "=")
                part(0) = Trim(part(0))
                If part(0) = "labname" Then
                    If Trim(part(1)) = lab_name Then
                        labexists = True
                    End If
                ElseIf part(0) = "labpath" Then
                    If labexists Then
                        service = Mid(Trim(Split(Trim(part(1)), " ")(1)), 2)
                        Exit Do
                    End If
                End If
            Loop
            sr.Close()
        End If
        Me.Dispose()
    End Sub

    Private Function functoret_labpathext(ByVal lbpath As String) As String
        Dim pos As Integer
        Dim labext As String = ""
        pos = InStrRev(lbpath, ".")
        If pos > 0 Then
            labext = Mid(lbpath, pos + 1, 3)
        End If
        functoret_labpathext = labext
    End Function

    'This procedure assigns the default table names to the global table variables
    Private Sub assigndeftableto_variables()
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

    'This procedure gets into action when the load labs button is clicked
    Private Sub butloadlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butloadlab.Click
        Dim stringintoproc As String
        Dim pbinc As Integer = 10
        'Checking whether Exploration command is running.
        'If it is running give a message that user should first close the form frm_showrunning 
        If blnisfrunning = False Then

            If gintlabind <> 0 Then
                'If it is not demo version check whether the gintlabind lab was reset. If not save the last lab info and reset the variables.
                'This is done so that the current_labpercentage will be calculated correctly for all the labs the user has practised and 
                'this percentage will be displayed when view progress button is clicked.
                If checkfor_labreset() = False Then
                    save_labcompleted()
                    gintprevlabind = gintlabind
                Else
                    gintprevlabind = 0
                    gstrprevlabname = ""
                    Dim resetcmd As New OleDb.OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                    resetcmd.ExecuteNonQuery()
                End If
            End If
            gblnopenexp = False
            gintlabcomplete = 0
            gblnlabsuccess = False

            stringintoproc = ""
            expfilepath = ""
            stringintoproc = functoret_labpath()
            expfilepath = stringintoproc
            If expfilepath = "" Then 'if expfilepath to load is not found then load from the previous lab's experiment file
                expfilepath = prev_expfilepath
            End If
            'Fetching the value of labind and assigning it to gintlabind
            gintlabind = functoret_labind_forlabname()
            'Assign the type of lab to the global variaable gstrlabtype
            gstrlabtype = functoret_labtype()

            Dim lsatt As String = functocheck_labattempted()
            'If lastattempted config file is found then load it and return
            If lsatt <> "" Then
                If gstrlabtype = "ccp" Then
                    Me.Cursor = Cursors.WaitCursor

                    lastattempted_configfile(lsatt)

                    ProgressBar1.Visible = False
                    Me.Dispose()
                    Me.Cursor = Cursors.Default
                    Return
                ElseIf gstrlabtype = "wlc" Then
                    Me.Cursor = Cursors.WaitCursor

                    proctoloadwlc_lastattemptedconffile(lsatt)

                    ProgressBar1.Visible = False
                    Me.Dispose()
                    Me.Cursor = Cursors.Default
                    Return

                ElseIf gstrlabtype = "json" Then
                    Me.Cursor = Cursors.WaitCursor

                    proctoloadjson_lastattemptedconffile(lsatt)

                    ProgressBar1.Visible = False
                    Me.Dispose()
                    Me.Cursor = Cursors.Default
                    Return

                End If

            End If

            If stringintoproc <> "" Then
                'If there is a lab to be loaded
                'initialize the progress bar
                ProgressBar1.Visible = True
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = 200
                'Extract lab path extension
                functoret_labpathext(stringintoproc)

                'Add path to the labpath in order to specify the corresponding textfile to read from
                stringintoproc = gstrpath & stringintoproc

                'Check if file exists
                If File.Exists(stringintoproc) Then
                    'Check if the lab is a ccp lab
                    If gstrlabtype = "ccp" Then

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        current_configfile = stringintoproc
                        assigndeftableto_variables()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        delete_tableentries()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        'Initialize ipaddarr to an array of null length
                        ipaddarr = New String(0) {}
                        redist_prot = New String(0) {}
                        insertdatato_routervartable()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        delcolumn()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        openfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        fetch_netdesfromfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        subint_fromfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        spanningtreeswmacaddr_fromfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        devcoordinates_fromfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        devconntype_fromfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        bgptableinfo_fromfile(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        fetch_netdgmpathfromlabpath(stringintoproc)

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        fetchthedevusedandind()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        updateintstatefor_pc()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        populate_arptable()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        rempcswitchfrom_inttbl()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        fetchdatafrom_ethiplisttable()
                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        add_sw_riplist()

                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10
                        outputdisp = False
                        buffer1 = ""
                        response = "nill"
                        moredisp = False
                        ProgressBar1.Value = pbinc
                        pbinc = pbinc + 10

                    ElseIf gstrlabtype = "wlc" Then
                        pbinc = pbinc + 190
                        ProgressBar1.Value = pbinc
                        proctoload_wlcexpfile(stringintoproc)


                    ElseIf gstrlabtype = "json" Then
                        pbinc = pbinc + 190
                        ProgressBar1.Value = pbinc
                        proctoload_jsonexpfile(stringintoproc)

                    End If

                Else
                    MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
                    Exit Sub
                End If
            Else
                ProgressBar1.Visible = False
                MsgBox("Demo version doesn't support this lab", MsgBoxStyle.OkOnly)
                gintlabind = 0
                Me.Close()
                Exit Sub
            End If
            prev_expfilepath = expfilepath
            MsgBox("Lab has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")
            Dim cmdupdatereset As New OleDb.OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
            cmdupdatereset.ExecuteNonQuery()

            ProgressBar1.Visible = False
            'exit this form after loading the corresponding lab file
            Me.Close()
        Else
            MsgBox("Please close the opened form before loading the lab", MsgBoxStyle.OkOnly, "CYDEVEX")
        End If

    End Sub

    'This function fetches the type of the lab from the Lab_DemoGUIExercises table
    Private Function functoret_labtype() As String
        Dim gcmd As New OleDb.OleDbCommand("select lab_type from Lab_DemoGUIExercises where labname=?", con)
        gcmd.Parameters.AddWithValue("@labname", If(lab_name, ""))
        Dim gdr As OleDb.OleDbDataReader
        Dim labtype As String

        gdr = gcmd.ExecuteReader()

        If gdr.HasRows Then
            gdr.Read()
            labtype = gdr("lab_type")
        End If
        gdr.Close()
        functoret_labtype = labtype
    End Function
    'This function checks whether the lab is reset or not
    Private Function checkfor_labreset() As Boolean
        Dim gcmd As New OleDb.OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & gintlabind, con)
        Dim gdr As OleDb.OleDbDataReader
        Dim labreset As Boolean
        gdr = gcmd.ExecuteReader()
        If gdr.HasRows Then
            gdr.Read()
            labreset = gdr(6)
        End If
        gdr.Close()
        If labreset Then
            checkfor_labreset = True
        Else
            checkfor_labreset = False
        End If
    End Function
    'This function gets the index of the lab to be practised from the Lab_DemoGUIExercises table
    Private Function functoret_labind_forlabname() As Integer
        Dim gcmd As New OleDb.OleDbCommand("select labind from Lab_DemoGUIExercises where labname=?", con)
        gcmd.Parameters.AddWithValue("@labname", If(lab_name, ""))
        Dim gdr As OleDb.OleDbDataReader
        Dim labind As Integer
        gdr = gcmd.ExecuteReader()
        If gdr.HasRows Then
            gdr.Read()
            labind = gdr(0)
        End If
        gdr.Close()
        functoret_labind_forlabname = labind
    End Function
    'This procedure creates a table routervariables which has all the config variables names in it
    Private Sub insertdatato_routervartable()
        Dim rvcmd As New OleDb.OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        rvcmd.ExecuteNonQuery()
        'Fetching all the config variable names from config_template table
        Dim cmdnpiptbl As New OleDb.OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        Dim drnpiptbl As OleDb.OleDbDataReader = cmdnpiptbl.ExecuteReader
        While drnpiptbl.Read
            Dim confvariableName As String = drnpiptbl(0)
            'INSERTING VARIABLE NAMES INTO THE routervariables TABLE
            Dim cmdforaddingtotable As New OleDb.OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmdforaddingtotable.Parameters.AddWithValue("@confvar", If(confvariableName, ""))
            cmdforaddingtotable.ExecuteNonQuery()
        End While
        drnpiptbl.Close()
    End Sub


    'This procedure updates the bgp table with values from the file
    Private Sub bgptableinfo_fromfile(ByVal fname As String)

        Dim bgpcmd As OleDb.OleDbDataReader
        Dim cmd, cmd1 As OleDb.OleDbCommand
        Dim st As String
        Dim nopassed As String
        Dim fieldlist As String = ""
        Dim typefieldarr() As String
        Dim ln As Integer
        Dim varln As Integer
        Dim insertinto, delimlist As String
        Dim varno As Integer
        Dim newinsertinto As String
        insertinto = ""
        delimlist = ""
        Dim delim As String = ""
        Dim checkdevname As String = ""
        'checking if the file, fname exists. If it exists read the contents of the file to find out the types of the fields in the bgp device ip table
        If File.Exists(fname) Then
            Dim fs As FileStream = File.OpenRead(fname)
            Dim sr As New StreamReader(fs)
            Try
            Do While sr.Peek() <> -1
                st = sr.ReadLine()
                st = Trim(st)
                'Read lines until <bgp information> occurs
                If st = "<bgp information>" Then
                    Exit Do
                End If
            Loop

            delim = ""
            Dim devname As String = ""
            'Block to fetch the field names of the bgp_ip table.
            'Create an instance of the table bgpiptbl
            cmd = New OleDb.OleDbCommand("select * from " & bgpiptbl, con)
            bgpcmd = cmd.ExecuteReader()
            bgpcmd.Read()
            'Obtain the total number of fields present in the bgp_ip table-bgpiptbl
            ln = bgpcmd.FieldCount - 1
            'Creating an array of length ln+1 to store the types of the fields in the bgp_ip table
            ReDim typefieldarr(ln)
            For varno = 0 To ln
                'Creating a string which consists of the names of each of the fields in bgpiptbl
                devname = devname & bgpcmd.GetName(varno) & ","
                'Storing the corresponding types of fields in the array typefieldarr
                typefieldarr(varno) = bgpcmd.GetFieldType(varno).ToString()
            Next
            bgpcmd.Close()
            'Removing the last comma
            devname = Microsoft.VisualBasic.Left(devname, Len(devname) - 1)
            'Block to fetch the field names of the bgp_ip table ends here

            Dim varc As Integer

            'Reading the rows in the file until the string <switchmacaddress> is obtained on a line
            varc = 0
            Do While sr.Peek <> -1
                st = sr.ReadLine()
                st = Trim(st)
                'Exit the loop if the string <switchmacaddress> if the first word of the line
                If st = "<switchmacaddress>" And Trim(insertinto) <> "" Then

                    insertinto = Microsoft.VisualBasic.Left(insertinto, Len(insertinto) - 1)

                    Dim cmdnewbgpiptbl As New OleDb.OleDbCommand("insert into " & bgpiptbl & "(" & devname & ") values(" & insertinto & ")", con)

                    cmdnewbgpiptbl.ExecuteNonQuery()
                    insertinto = ""
                    varc = 0
                    Exit Do
                End If
                If st = "<switchmacaddress>" Then Exit Do
                'Lines containing <R or <PC or <SW or <WS or <2950 hold the device name, which is added to the bgp device table
                If InStr(st, "<R") Or InStr(st, "<PC") Or InStr(st, "<SW") Or InStr(st, "<WS") Or InStr(st, "<2950") Then
                    cmd1 = New OleDb.OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & delim & " ", con)
                    bgpcmd = cmd1.ExecuteReader()
                    st = Microsoft.VisualBasic.Left(st, Len(st) - 1)
                    st = Microsoft.VisualBasic.Right(st, Len(st) - 1)
                    delimlist = delimlist & "'" & st & "'"
                    If Not bgpcmd.HasRows Then
                        Dim cmdnewbgpdevtbl As New OleDb.OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & delimlist & ")", con)
                        cmdnewbgpdevtbl.ExecuteNonQuery()
                        delimlist = ""
                    End If
                    bgpcmd.Close()
                ElseIf InStr(st, "<") > 0 Then
                    If Trim(insertinto) <> "" Then
                        insertinto = Microsoft.VisualBasic.Left(insertinto, Len(insertinto) - 1)
                        Dim cmdnewbgpiptbl As New OleDb.OleDbCommand("insert into " & bgpiptbl & "(" & devname & ") values(" & insertinto & ")", con)
                        cmdnewbgpiptbl.ExecuteNonQuery()
                        varc = 0
                        st = Microsoft.VisualBasic.Left(st, Len(st) - 1)
                        st = Microsoft.VisualBasic.Right(st, Len(st) - 1)
                        delimlist = st & ","
                        delim = delimlist
                        delim = Microsoft.VisualBasic.Left(delim, Len(delim) - 1)
                        insertinto = ""
                    Else
                        st = Microsoft.VisualBasic.Left(st, Len(st) - 1)
                        st = Microsoft.VisualBasic.Right(st, Len(st) - 1)
                        delimlist = st & ","
                        delim = delimlist
                        delim = Microsoft.VisualBasic.Left(delim, Len(delim) - 1)
                    End If

                Else
                    'Retrieving the corresponding values in the specific type, typefieldarr(varc) 
                    newinsertinto = configstr(st, typefieldarr(varc))
                    'Creating a variable string which contains the next value to be inserted into the bgpiptbl
                    insertinto = insertinto & newinsertinto & ","
                    'Incrementing varc so that the next value will be retrived in the next type of field.
                    varc = varc + 1
                End If

            Loop
            Finally
                If bgpcmd IsNot Nothing AndAlso Not bgpcmd.IsClosed Then bgpcmd.Close()
                sr.Close()
            End Try
        End If

        procto_addnexthopdet()

    End Sub

    'Procedure for fetching the next hop information for the bgp devices/routers that alredy have been added
    Private Sub procto_addnexthopdet()
        'Add nexthop ip and mask for the routers already present in the bgpiptbl 
        Dim cmd3 As New OleDb.OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)
        Dim dr3 As OleDb.OleDbDataReader = cmd3.ExecuteReader()
        Dim ref As Integer
        Dim intn As String
        Dim nextd As String
        Dim nexti As String

        'While dr3.Read : When dr3 is read indicates that there are successive iterations
        While dr3.Read
            If dr3(7) <> "UA" And dr3(8) <> "UA" Then

                Dim dr4 As OleDb.OleDbDataReader
                ref = CInt(dr3(0))
                intn = dr3(4)
                nextd = dr3(7)
                nexti = dr3(8)



                Dim cmd5 As New OleDb.OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                cmd5.Parameters.AddWithValue("@devname", If(nextd, ""))
                cmd5.Parameters.AddWithValue("@intname", If(nexti, ""))

                dr4 = cmd5.ExecuteReader()
                If dr4.HasRows Then
                    dr4.Read()
                    Dim nxipbg As String = dr4(0)
                    Dim nxmskbg As String = dr4(1)
                    'Check if the IP address or mask in the table is empty, If it is make it UA(Un Assigned)
                    If nxipbg = "" Then
                        nxipbg = "UA"
                    End If
                    If nxmskbg = "" Then
                        nxmskbg = "UA"
                    End If
                    'Update the table with the nexthop ip and nexthop mask details
                    Dim cmd6 As New OleDb.OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ?and ref = " & ref, con)
                    cmd6.Parameters.AddWithValue("@nexthopip", nxipbg)
                    cmd6.Parameters.AddWithValue("@nexthopmask", nxmskbg)
                    cmd6.Parameters.AddWithValue("@intname", If(intn, ""))

                    cmd6.ExecuteNonQuery()
                End If
                dr4.Close()
            End If

        End While
        dr3.Close()


    End Sub

    Private Sub delete_tableentries()
        'ADDED ON 19/7/11 
        Dim cmd10 As New OleDb.OleDbCommand("DELETE * from device", con)
        cmd10.ExecuteNonQuery()

        Dim cmd11 As New OleDb.OleDbCommand("DELETE * from vlan_info", con)
        cmd11.ExecuteNonQuery()

        Dim cmd12 As New OleDb.OleDbCommand("DELETE * from mac_addr", con)
        cmd12.ExecuteNonQuery()

        Dim cmd13 As New OleDb.OleDbCommand("DELETE * from port_security", con)
        cmd13.ExecuteNonQuery()

        Dim cmd14 As New OleDb.OleDbCommand("DELETE * from int_device", con)
        cmd14.ExecuteNonQuery()

        Dim cmd15 As New OleDb.OleDbCommand("DELETE * from int_det", con)
        cmd15.ExecuteNonQuery()

        'Delete all the entries from the eth_iplist 
        Dim cmd16 As New OleDb.OleDbCommand("DELETE * from eth_iplist", con)
        cmd16.ExecuteNonQuery()

        Dim cmd17 As New OleDb.OleDbCommand("DELETE * from sw_riplist", con)
        cmd17.ExecuteNonQuery()

        Dim cmd18 As New OleDb.OleDbCommand("delete * from IPV_Info", con)
        cmd18.ExecuteNonQuery()


        Dim cmd19 As New OleDb.OleDbCommand("delete * from dhcp_info_tbl", con)
        cmd19.ExecuteNonQuery()

        Dim cmd20 As New OleDb.OleDbCommand("delete * from IPV6_OSPF_Info", con)
        cmd20.ExecuteNonQuery()

        Dim cmd21 As New OleDb.OleDbCommand("delete * from IPV6_rip_info", con)
        cmd21.ExecuteNonQuery()

        Dim cmd22 As New OleDb.OleDbCommand("delete * from IPV6_riprouter_info", con)
        cmd22.ExecuteNonQuery()

        Dim cmd23 As New OleDb.OleDbCommand("delete * from IPV6_eigrp_info", con)
        cmd23.ExecuteNonQuery()

        Dim cmd24 As New OleDb.OleDbCommand("delete * from stp_info", con)
        cmd24.ExecuteNonQuery()

        Dim cmd25 As New OleDb.OleDbCommand("delete * from stp_portinfo", con)
        cmd25.ExecuteNonQuery()

        Dim cmd26 As New OleDb.OleDbCommand("delete * from switch_macaddr", con)
        cmd26.ExecuteNonQuery()

        Dim cmd27 As New OleDb.OleDbCommand("delete * from redist_tbl", con)
        cmd27.ExecuteNonQuery()

        Dim cmd28 As New OleDb.OleDbCommand("delete * from MPLS_prot_det", con)
        cmd28.ExecuteNonQuery()

        'Drop the routervariable table
        Dim cmd29 As New OleDb.OleDbCommand("DROP TABLE " & rvblestble, con)
        cmd29.ExecuteNonQuery()
        cmd29.Dispose()
    End Sub
    'This function returns the path of the lab file as specified in the load_labs1_demo.txt file
    Private Function functoret_labpath() As String
        Dim serpath As String = gstrpath & "\load_labs1_demo.txt"
        Dim filecheck As Boolean = False
        Dim benc As String = ""
        Dim temp As String = ""
        Dim part() As String
        If File.Exists(serpath) Then
            Dim fs As FileStream = File.OpenRead(serpath)
            Dim sr As New StreamReader(fs)
            Do While sr.Peek() <> -1
                temp = sr.ReadLine()
                temp = Trim(temp)
                If temp = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.OkOnly, "CYDEVEX")
                    sr.Close()
                    functoret_labpath = temp
                    Exit Function
                End If
                part = Split(temp, "=")
                part(0) = Trim(part(0))
                If part(0) = "labname" Then
                    If Trim(part(1)) = lab_name Then
                        filecheck = True
                    End If
                ElseIf part(0) = "labpath" Then
                    If filecheck Then
                        benc = Trim(part(1))
                        Exit Do
                    End If
                End If

            Loop
            sr.Close()
        End If
        functoret_labpath = benc
    End Function


End Class
