Imports System.Data.OleDb
Imports AxAcroPDFLib
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Collections.Generic

Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

#Region "save configuration"

    ''' <summary>
    ''' Joins the bgp device and ip tables on dev_no = ref, ordered by ref. For each row it writes
    ''' the first two columns wrapped in angle brackets and the remaining columns bare. No "EOR"
    ''' follows a row, so a reader has to rely on the column count to find where each row ends.
    ''' </summary>
    Private Sub save_bgptblinfotofile(sw As StreamWriter)
        Dim strfetch As String
        Dim iCtr As Integer
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("<bgp information>")
        ' Table names come from the fields set in assigntblnameto_variable, so these must already
        ' be assigned before a save.
        strfetch = "SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl &
        " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] order by [" & bgpiptbl & "].[ref] "
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            Dim devval As String
            Dim configstr As String
            ' A NULL first or second column is written as "<>".
            devval = CStr(IIf(IsDBNull(dtrecd(0)), "", dtrecd(0)))
            devval = "<" & devval & ">"
            sw.WriteLine(devval)
            devval = CStr(IIf(IsDBNull(dtrecd(1)), "", dtrecd(1)))
            devval = "<" & devval & ">"
            sw.WriteLine(devval)
            ' Starts at 2 because columns 0 and 1 were written above. A NULL or empty column still
            ' produces a blank line, so every row takes exactly FieldCount lines.
            For iCtr = 2 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
        End While
        dtrecd.Close()
    End Sub
    ''' <summary>
    ''' Example: a bgp_negtbl row (a, NULL, c) is written as "a", "", "c", then "EOR".
    ''' </summary>
    Private Sub save_bgpnegtblinfotofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("BGPneg-Information")
        strfetch = "select * from bgp_negtbl"
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            For iCtr = 0 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
            sw.WriteLine("EOR")
        End While
        dtrecd.Close()
    End Sub
    Private Sub save_routeredist_tblinfotofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("route_redist_information")
        strfetch = "select * from redist_tbl"
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            For iCtr = 0 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
            sw.WriteLine("EOR")
        End While
        dtrecd.Close()
    End Sub
    ''' <summary>
    ''' Rows are written only when gblnopenexp is True. Otherwise the section holds just its header,
    ''' and a reader finds no records in it.
    ''' </summary>
    Private Sub save_devcoordinfotofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("device_coordinates")
        If gblnopenexp = True Then
            strfetch = "select * from devicenames"
            cmdfetch = New OleDbCommand(strfetch, con)
            'OLEDb connection object is passed
            dtrecd = cmdfetch.ExecuteReader()
            While dtrecd.Read()
                limit = dtrecd.FieldCount
                iCtr = 0
                For iCtr = 0 To limit - 1
                    configstr = ""
                    If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                        configstr = dtrecd(iCtr)
                    End If
                    sw.WriteLine(configstr)
                Next
                sw.WriteLine("EOR")
            End While
            dtrecd.Close()
        End If
    End Sub
    Private Sub save_eigrpasnumtofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("eigrp_asnum")
        strfetch = "select * from eigrp_asnum"
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            For iCtr = 0 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
            sw.WriteLine("EOR")
        End While
        dtrecd.Close()
    End Sub
    Private Sub save_devconntypetofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("dev_conntype")
        strfetch = "select * from dev_conntype"
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            For iCtr = 0 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
            sw.WriteLine("EOR")
        End While
        dtrecd.Close()
    End Sub
    ''' <summary>
    ''' Holds no table rows: just the header and the current expfilepath value on the next line.
    ''' </summary>
    Private Sub save_imagecoordinatestofile(sw As StreamWriter)
        sw.WriteLine("image_coordinates")
        sw.WriteLine(expfilepath)
    End Sub
    Private Sub save_mplsdet_tofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("mplsdet")
        strfetch = "SELECT * FROM MPLS_prot_det"
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            For iCtr = 0 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
            sw.WriteLine("EOR")
        End While
        dtrecd.Close()
    End Sub
    Private Sub save_natpooltblinfotofile(sw As StreamWriter)
        Dim iCtr As Integer
        Dim strfetch As String
        Dim configstr As String
        Dim limit As Integer
        Dim dtrecd As OleDbDataReader
        Dim cmdfetch As OleDbCommand
        sw.WriteLine("nat pool")
        strfetch = "SELECT * FROM nat_pool"
        cmdfetch = New OleDbCommand(strfetch, con)
        'OLEDb connection object is passed
        dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()
            limit = dtrecd.FieldCount
            iCtr = 0
            For iCtr = 0 To limit - 1
                configstr = ""
                If CStr(IIf(IsDBNull(dtrecd(iCtr)), "", dtrecd(iCtr))) <> "" Then
                    configstr = dtrecd(iCtr)
                End If
                sw.WriteLine(configstr)
            Next
            sw.WriteLine("EOR")
        End While
        dtrecd.Close()
    End Sub
#End Region

#Region "load configuration"
    ''' <summary>
    ''' Runs only when a file is chosen. Table names are reset, the working tables are emptied,
    ''' routervariables is rebuilt, and then each section reader runs in turn on the same path.
    ''' blnfncopy is cleared first, so fetch_runningconfigdetails runs only if a step in between
    ''' sets it to True.
    ''' </summary>
    Private Sub procto_loadconfig()
        Dim pathname As String
        Dim icount As Integer
        pathname = fetch_configuration_filename()
        icount = 10
        ' A cancelled dialog returns "", so nothing is cleared or loaded and the bar is simply
        ' hidden.
        If pathname <> "" Then
            blnfncopy = False 'for the functional file for new router
            ProgressBar1.Visible = True
            'specify the range
            ProgressBar1.Minimum = 0
            ' The bar starts at 10 and gains 10 on each of 32 steps: 10 + 32 × 10 = 330, exactly
            ' this Maximum. A new step needs a higher Maximum, because a ProgressBar throws when
            ' Value goes above Maximum.
            ProgressBar1.Maximum = 330
            ProgressBar1.Value = icount
            assigntblnameto_variable()
            icount = icount + 10
            ProgressBar1.Value = icount
            net_des = ""
            ' Clearing happens before any reader inserts, so loaded rows never mix with rows from
            ' the previous configuration.
            clearthetable_entries()
            icount = icount + 10
            ProgressBar1.Value = icount
            'delete the frame map table
            Dim cmddeletemap As New OleDbCommand(" DELETE * from " & frmaptble, con)
            cmddeletemap.ExecuteNonQuery()
            icount = icount + 10
            ProgressBar1.Value = icount
            insertinto_routervariablestable()
            icount = icount + 10
            ProgressBar1.Value = icount
            delcolumn()
            icount = icount + 10
            ProgressBar1.Value = icount
            openfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            device_id_populate() 'this is the general function common to all routers
            icount = icount + 10
            ProgressBar1.Value = icount
            fetchthedevusedandind()
            icount = icount + 10
            ProgressBar1.Value = icount
            ' These readers share one call group, so the bar moves by only 10 for all three.
            net_des_fromfile(pathname)
            vlanadd_fromfile(pathname)
            macadd_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            port_security_fromfile(pathname)
            framemap_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            rempcswitchfrom_inttbl()
            icount = icount + 10
            ProgressBar1.Value = icount
            intdev_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            intdet_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            vlink_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            nat_device_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            natmap_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            acclist_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            ExtAclistfromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            named_acllist_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            named_acllistdet_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            mac_add_from_fileforrouter(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            IPv6info_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            DHCPinfo_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            bgpinfo_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            bgpneginfo_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            routeredistinfo_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            devcoordinates_fromconfigfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            eigrpasnum_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            deviceconntype_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            exppathfromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            mplsdetfromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            natpool_fromfile(pathname)
            icount = icount + 10
            ProgressBar1.Value = icount
            fetchdatafrom_ethiplisttable()
            add_sw_riplist()
            If blnfncopy = True Then
                fetch_runningconfigdetails()
                blnfncopy = False 'reset the var
            End If
            MsgBox("Configuration loaded successfully")
        End If
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is not confirmed with OK. The caller treats
    ''' "" as "do nothing".
    ''' </summary>
    Private Function fetch_configuration_filename() As String
        Dim filename As String
        Dim savedialog As New OpenFileDialog
        Dim fetchpath As String = ""
        savedialog.Title = "Load Config File"
        savedialog.Filter = "conf files (*.con)|*.con"
        savedialog.DefaultExt = ".con"
        savedialog.InitialDirectory = gstrpath & "\user_guiconf\"
        If savedialog.ShowDialog() = DialogResult.OK Then
            fetchpath = savedialog.FileName
        End If
        filename = fetchpath
        Return filename
    End Function
    ''' <summary>
    ''' Fixes the table names in the shared fields. Later steps such as
    ''' insertinto_routervariablestable, device_id_populate and the bgp save build their SQL from
    ''' these fields.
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
    ''' <summary>
    ''' Empties only the tables listed here. The vlan, mac, port security and interface readers then
    ''' insert into empty tables.
    ''' </summary>
    Private Sub clearthetable_entries()
        Dim cmddevice As New OleDbCommand("DELETE * from device", con) 'delete the data
        cmddevice.ExecuteNonQuery()
        Dim cmdvlaninfo As New OleDbCommand("DELETE * from vlan_info", con)
        cmdvlaninfo.ExecuteNonQuery()
        Dim cmdmac As New OleDbCommand("DELETE * from mac_addr", con)
        cmdmac.ExecuteNonQuery()
        Dim cmdportsecurity As New OleDbCommand("DELETE * from port_security", con)
        cmdportsecurity.ExecuteNonQuery()
        Dim cmdintdev As New OleDbCommand("DELETE * from int_device", con)
        cmdintdev.ExecuteNonQuery()
        Dim cmdintdet As New OleDbCommand("DELETE * from int_det", con)
        cmdintdet.ExecuteNonQuery()
        Dim cmd_eth_list As New OleDbCommand("DELETE * from eth_iplist", con)
        cmd_eth_list.ExecuteNonQuery()
        Dim cmd_sw_rip_list As New OleDbCommand("DELETE * from sw_riplist", con)
        cmd_sw_rip_list.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Drops and recreates routervariables with a single TEXT column, then copies every
    ''' Config_Variable from config_template into it. The DROP expects the table to exist already.
    ''' </summary>
    Private Sub insertinto_routervariablestable()
        'drop and create table
        Dim cmddrop As OleDbCommand
        cmddrop = New OleDbCommand("DROP TABLE " & rvblestble, con)
        'OLEDb connection object is passed
        cmddrop.ExecuteNonQuery()
        Dim cmdtable As OleDbCommand
        cmdtable = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        'OLEDb connection object is passed
        cmdtable.ExecuteNonQuery()
        Dim cmdfetch As OleDbCommand
        cmdfetch = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        Dim dtrecd = cmdfetch.ExecuteReader()
        While dtrecd.Read()

            Dim configvariable As String
            configvariable = dtrecd(0)
            Dim cmdwrite As OleDbCommand
            cmdwrite = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmdwrite.Parameters.AddWithValue("@Config_Variable", configvariable)
            cmdwrite.ExecuteNonQuery()
        End While
        dtrecd.Close()
    End Sub
    Private Sub device_id_populate()
        Dim cmdosdev, cmdosip As OleDbCommand
        Dim drospf, drip As OleDbDataReader
        Dim ipospf As String

        Dim devnoospf As Integer = 0
        'extract all device no from ospf table
        ipospf = ""
        cmdosdev = New OleDbCommand("SELECT * from ospf_dev ", con)
        drospf = cmdosdev.ExecuteReader() 'the dev no's
        While drospf.Read() 'fetch all dev no's
            devnoospf = drospf(0)
            Dim ipaddr As String
            Dim minimum As String
            cmdosip = New OleDbCommand("SELECT ip from  ospf_ip where ref = " & devnoospf & " ", con)
            drip = cmdosip.ExecuteReader()
            ' With no matching ip rows, ipospf keeps its earlier value. That is "" for the first
            ' device and "UA" for later ones, because of the reset at the end of each pass.
            If drip.HasRows = True Then 'there is entry
                drip.Read()
                ipospf = drip(0)
                While drip.Read
                    Dim i As Integer
                    Dim Octets1(), octets2() As String
                    Octets1 = Split(ipospf, ".")
                    octets2 = Split(drip(0), ".")
                    If UBound(Octets1) = 3 And UBound(octets2) = 3 Then
                        ipaddr = Octets1(0).PadLeft(3, "0"c)
                        minimum = octets2(0).PadLeft(3, "0"c)
                        For i = 1 To 3
                            ipaddr = ipaddr & Octets1(i).PadLeft(3, "0"c)
                            minimum = minimum & octets2(i).PadLeft(3, "0"c)
                        Next i
                        If ipaddr < minimum Then ipospf = drip(0)
                    ElseIf UBound(octets2) = 3 Then
                        ipospf = drip(0)
                    End If
                End While
            End If
            drip.Close()
            Dim cmdupdate As OleDbCommand
            cmdupdate = New OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & devnoospf, con)
            cmdupdate.Parameters.AddWithValue("@device_id", ipospf)
            cmdupdate.ExecuteNonQuery()
            ' The reset happens after the update, so it affects only the next device.
            ipospf = "UA"
        End While
        drospf.Close()
    End Sub
    ''' <summary>
    ''' net_des becomes the first line after "&lt;description&gt;", plus each following trimmed line
    ''' joined with CRLF, up to "&lt;vlan information&gt;". Blank lines are kept as empty lines. If
    ''' the header is missing, ReadLine returns Nothing at end of stream and Trim turns it into "".
    ''' </summary>
    Private Sub net_des_fromfile(fname As String)
        net_des = ""
        Dim line1 As String
        line1 = ""
        If File.Exists(fname) Then
            'open a file stream and attach the streamreader to it
            Dim fs_nw As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr_ninfo As New StreamReader(fs_nw)
            'process the file
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<description>" Then
                    Exit While
                End If
            End While
            line1 = sr_ninfo.ReadLine()
            line1 = Trim(line1)
            net_des = line1
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<vlan information>" Then
                    Exit While
                End If
                net_des = net_des & vbCrLf & line1
            End While
            sr_ninfo.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads vlan records between "&lt;vlan information&gt;" and "&lt;mac information&gt;". Each
    ''' non-"EOR" line is the next column value in table column order, and an "EOR" line inserts the
    ''' collected record. Each record must supply exactly one line per column: too many overruns
    ''' objfldtype, too few leaves fewer placeholders than columns.
    ''' </summary>
    Private Sub vlanadd_fromfile(fname As String)
        Dim line1, vliname, vlival As String
        line1 = ""
        vliname = ""
        Dim dtval As OleDbDataReader
        Dim cmdval As OleDbCommand
        Dim objfldtype(), vlivalue As String
        vlival = ""
        Dim vliparams As New List(Of Object)
        Dim irec, ifld, ifldcount As Integer
        If File.Exists(fname) Then
            'open a file stream and attach the streamreader to it
            Dim fs_nw As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr_ninfo As New StreamReader(fs_nw)
            Try
            'read upto the node
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<vlan information>" Then
                    Exit While
                End If
            End While
            'fetch the field name from vlan table
            cmdval = New OleDbCommand("select * from vlan_info ", con)
            dtval = cmdval.ExecuteReader()
            dtval.Read()
            ifldcount = dtval.FieldCount - 1
            ReDim objfldtype(ifldcount)
            For ifld = 0 To ifldcount
                vliname = vliname & dtval.GetName(ifld) & ","
                objfldtype(ifld) = dtval.GetFieldType(ifld).ToString
            Next ifld
            dtval.Close()
            ' Drops the trailing comma, giving a list such as "id,name".
            vliname = Microsoft.VisualBasic.Left(vliname, Len(vliname) - 1)
            'fill the vlan table
            irec = 0 'represents the record index
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<mac information>" Then
                    Exit While
                End If
                ' Any line that starts with "EOR" counts as the end of a record.
                If InStr(line1, "EOR") = 1 Then
                    vlival = Microsoft.VisualBasic.Left(vlival, Len(vlival) - 1)
                    ' OleDb parameters are positional, so the values are bound in the same order
                    ' as the column list. Example: columns (id Int32, name String) and lines "5",
                    ' "sales", "EOR" insert 5 and "sales".
                    Dim cmdins As New OleDbCommand("insert into vlan_info(" & vliname & ") values(" & vlival & ")", con)
                    For Each pval As Object In vliparams
                        cmdins.Parameters.AddWithValue("?", pval)
                    Next
                    cmdins.ExecuteNonQuery()
                    vlival = "" 'initialise the value
                    vliparams.Clear()
                    irec = 0 'initialise the iteration for new record
                Else
                    ' irec is the column index within the current record, not a record count. It
                    ' selects the type used to convert this line.
                    vliparams.Add(fieldvalue_fromline(line1, objfldtype(irec)))
                    vlivalue = "?"
                    vlival = vlival & vlivalue & ","
                    irec = irec + 1
                End If
            End While
            Finally
                sr_ninfo.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Uses the same column-by-line and "EOR" scheme as vlanadd_fromfile, for mac_addr rows up to
    ''' the "&lt;port security&gt;" header.
    ''' </summary>
    Private Sub macadd_fromfile(fname As String)
        Dim line1, macname, macval As String
        line1 = ""
        macname = ""
        Dim dtval As OleDbDataReader
        Dim cmdval As OleDbCommand
        Dim objfldtype(), macvalue As String
        macval = ""
        Dim macparams As New List(Of Object)
        Dim irec, ifld, ifldcount As Integer
        If File.Exists(fname) Then
            'open a file stream and attach the streamreader to it
            Dim fs_nw As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr_ninfo As New StreamReader(fs_nw)
            'read upto the node
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<mac information>" Then
                    Exit While
                End If
            End While
            'fetch the field name from mac table
            cmdval = New OleDbCommand("select * from mac_addr", con)
            dtval = cmdval.ExecuteReader()
            dtval.Read()
            ifldcount = dtval.FieldCount - 1
            ReDim objfldtype(ifldcount)
            For ifld = 0 To ifldcount
                macname = macname & dtval.GetName(ifld) & ","
                objfldtype(ifld) = dtval.GetFieldType(ifld).ToString
            Next ifld
            dtval.Close()
            macname = Microsoft.VisualBasic.Left(macname, Len(macname) - 1)
            'fill the mac table
            irec = 0 'represents the record index
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<port security>" Then
                    Exit While
                End If
                If InStr(line1, "EOR") = 1 Then
                    macval = Microsoft.VisualBasic.Left(macval, Len(macval) - 1)
                    Dim cmdins As New OleDbCommand("insert into mac_addr(" & macname & ") values(" & macval & ")", con)
                    For Each pval As Object In macparams
                        cmdins.Parameters.AddWithValue("?", pval)
                    Next
                    cmdins.ExecuteNonQuery()
                    macval = "" 'initialise the value
                    macparams.Clear()
                    irec = 0 'initialise the iteration for new record
                Else
                    macparams.Add(fieldvalue_fromline(line1, objfldtype(irec)))
                    macvalue = "?"
                    macval = macval & macvalue & ","
                    irec = irec + 1
                End If
            End While
            sr_ninfo.Close()
        End If
    End Sub
    ''' <summary>
    ''' fldtype is a type name from GetFieldType, such as "System.Int32". Strings and names
    ''' Type.GetType cannot resolve return the line unchanged, so "" stays "". Any other type turns
    ''' "" into DBNull. Otherwise Convert.ChangeType converts the text using the current culture:
    ''' "12" becomes 12 and "True" becomes True, while text that cannot be parsed throws.
    ''' </summary>
    Private Function fieldvalue_fromline(line As String, fldtype As String) As Object
        Dim t As Type = Type.GetType(fldtype)
        If t Is Nothing OrElse t Is GetType(String) Then Return line
        If line = "" Then Return DBNull.Value
        Return Convert.ChangeType(line, t)
    End Function
    ''' <summary>
    ''' Fills port_security row by row through UPDATEs on a temporary rec_index column. A
    ''' placeholder row is inserted for each record, and each value line sets the next column by
    ''' position. The section ends at "framemap".
    ''' </summary>
    Private Sub port_security_fromfile(fname As String)
        'inserting port security info into table
        Dim line1 As String
        line1 = ""
        Dim dtrecd As OleDbDataReader
        Dim fldname As String
        Dim irec, ifld As Integer
        If File.Exists(fname) Then
            'open a file stream and attach the streamreader to it
            Dim fs_nw As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr_ninfo As New StreamReader(fs_nw)
            'process the file
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "<port security>" Then
                    Exit While
                End If
            End While
            ifld = 0
            irec = 0
            Dim cmdtbl, cmdupd As OleDbCommand
            Dim icnt As Integer
            ' ALTER TABLE ADD appends rec_index after the existing columns, so the positional
            ' names read below still start with the table's own columns.
            cmdtbl = New OleDbCommand("ALTER TABLE port_security ADD COLUMN rec_index NUMBER ", con)
            cmdtbl.ExecuteNonQuery()
            irec = irec + 1
            cmdtbl = New OleDbCommand("INSERT INTO port_security (rec_index) VALUES (" & irec & ")", con)
            cmdtbl.ExecuteNonQuery()
            Dim cmdfetch As OleDbCommand
            cmdfetch = New OleDbCommand("select * from port_security ", con)
            dtrecd = cmdfetch.ExecuteReader()
            dtrecd.Read()
            ' icnt counts every column, including rec_index. Value lines beyond it are skipped for
            ' that record.
            icnt = dtrecd.FieldCount
            While sr_ninfo.Peek() <> -1
                line1 = sr_ninfo.ReadLine()
                line1 = Trim(line1)
                If line1 = "framemap" Then
                    Exit While
                End If
                ' After each "EOR" a fresh placeholder row is inserted. For example, two records
                ' fill rows 1 and 2 and leave an empty row 3.
                If InStr(line1, "EOR") = 1 Then
                    ifld = 0
                    irec = irec + 1
                    cmdtbl = New OleDbCommand("INSERT INTO port_security (rec_index) VALUES (" & irec & ")", con)
                    cmdtbl.ExecuteNonQuery()
                Else
                    If ifld < icnt Then
                        fldname = dtrecd.GetName(ifld)
                        ' "True" and "False" are placed unquoted in the SQL so they act as boolean
                        ' literals. Every other value is bound as a text parameter.
                        If line1 = "True" Or line1 = "False" Then
                            cmdupd = New OleDbCommand("UPDATE port_security SET " & fldname & "  = " & line1 & " WHERE rec_index = " & irec, con)
                        Else
                            cmdupd = New OleDbCommand("UPDATE port_security SET " & fldname & "  = ? WHERE rec_index = " & irec, con)
                            cmdupd.Parameters.AddWithValue("@value", line1)
                        End If
                        cmdupd.ExecuteNonQuery()
                        ifld = ifld + 1
                    End If
                End If
            End While
            dtrecd.Close()
            sr_ninfo.Close()
        End If
        ' Deletes the last placeholder row, the one inserted after the final "EOR", then drops the
        ' temporary rec_index column.
        Dim cmddeleterec, cmddeletecol As OleDbCommand
        cmddeleterec = New OleDbCommand("DELETE * from port_security where rec_index = " & irec, con)
        cmddeleterec.ExecuteNonQuery()
        cmddeletecol = New OleDbCommand("ALTER TABLE port_security DROP COLUMN rec_index", con)
        cmddeletecol.ExecuteNonQuery()
    End Sub
#End Region

End Class
