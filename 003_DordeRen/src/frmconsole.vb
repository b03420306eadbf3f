Imports System.Data.OleDb
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True at startup by set_truefalse_variables (called from Load), along with the other
    ''' boolean prompt and display flags below.
    ''' </summary>
    Dim appbegin As Boolean
    Dim uerrpassword As String
    Dim userpass As Boolean
    Dim passwdlen1 As Integer
    Dim lineno As Integer
    Dim moredisp1 As Boolean
    Dim initmessage As Boolean
    Dim exitdisp As Boolean
    Dim startpmtfront As Boolean
    Dim spacedisp As Boolean
    Dim his, hisd, his1 As Integer
    Dim prevprompt As String
    Dim blnhelp As Boolean
    Dim telsuspend As Boolean
    Dim downkey As Boolean
    Dim uparrow As Boolean
    Dim mousedisp As Boolean
    Dim telsuspend1 As Boolean
    Dim frontdisp As Boolean
    Dim updisp As Boolean
    Dim downdisp As Boolean
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds eleven entries, indexes 0 through 10.
    ''' </summary>
    Dim tblind(10) As Integer
    Dim supcmds As String = ""
    Dim cmdfnd1 As Boolean
    Dim helpdisp1 As Boolean
    Dim doconthlp As Boolean
    Dim strnetdes As String
    Dim strnetlabel As String
    Dim dev_sel As String
    Dim strconsoleres1 As String

    ''' <summary>
    ''' InitializeComponent must run first so that txtconsole and the other controls exist before
    ''' the Load handler writes into them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the designer
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmconsole))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtconsole = New System.Windows.Forms.TextBox()
        Me.panelnetdgm = New System.Windows.Forms.Panel()
        Me.picnetdgm = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butrunciscocp = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.panelnetdgm.SuspendLayout()
        CType(Me.picnetdgm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtconsole, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.panelnetdgm, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(777, 498)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'txtconsole
        '
        Me.txtconsole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtconsole.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtconsole.Location = New System.Drawing.Point(352, 3)
        Me.txtconsole.Multiline = True
        Me.txtconsole.Name = "txtconsole"
        Me.txtconsole.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtconsole.Size = New System.Drawing.Size(422, 447)
        Me.txtconsole.TabIndex = 5
        Me.txtconsole.WordWrap = False
        '
        'panelnetdgm
        '
        Me.panelnetdgm.AutoScroll = True
        Me.panelnetdgm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelnetdgm.Controls.Add(Me.picnetdgm)
        Me.panelnetdgm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnetdgm.Location = New System.Drawing.Point(3, 3)
        Me.panelnetdgm.Name = "panelnetdgm"
        Me.panelnetdgm.Size = New System.Drawing.Size(343, 447)
        Me.panelnetdgm.TabIndex = 4
        '
        'picnetdgm
        '
        Me.picnetdgm.BackColor = System.Drawing.SystemColors.Window
        Me.picnetdgm.InitialImage = Nothing
        Me.picnetdgm.Location = New System.Drawing.Point(26, 9)
        Me.picnetdgm.Name = "picnetdgm"
        Me.picnetdgm.Size = New System.Drawing.Size(226, 177)
        Me.picnetdgm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picnetdgm.TabIndex = 0
        Me.picnetdgm.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butrunciscocp)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(352, 456)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(422, 39)
        Me.Panel1.TabIndex = 7
        '
        'butcancel
        '
        Me.butcancel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(333, 7)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(86, 29)
        Me.butcancel.TabIndex = 0
        Me.butcancel.Text = "Close"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butrunciscocp
        '
        Me.butrunciscocp.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.butrunciscocp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butrunciscocp.Location = New System.Drawing.Point(87, 7)
        Me.butrunciscocp.Name = "butrunciscocp"
        Me.butrunciscocp.Size = New System.Drawing.Size(240, 29)
        Me.butrunciscocp.TabIndex = 5
        Me.butrunciscocp.Text = "Run Calranex Configuration Professional"
        Me.butrunciscocp.UseVisualStyleBackColor = True
        Me.butrunciscocp.Visible = False
        '
        'frmconsole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(777, 498)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmconsole"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Console"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.panelnetdgm.ResumeLayout(False)
        Me.panelnetdgm.PerformLayout()
        CType(Me.picnetdgm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtconsole As System.Windows.Forms.TextBox
    Friend WithEvents panelnetdgm As System.Windows.Forms.Panel
    Friend WithEvents picnetdgm As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butcancel As System.Windows.Forms.Button
    ''' <summary>
    ''' The button is created with Visible = False, so it takes no space in the bottom panel until
    ''' something shows it.
    ''' </summary>
    Friend WithEvents butrunciscocp As System.Windows.Forms.Button

    ''' <summary>
    ''' Cleanup runs only when the close reason is UserClosing. Closes for other reasons, such as
    ''' Windows shutdown or Application.Exit, skip it and leave blnisfrunning and gblnconsole
    ''' unchanged.
    ''' </summary>
    Private Sub frmconsole_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' The user-command check runs before the two global flags are cleared, so it still
                ' sees them set.
                condto_check_usercommands()
                blnisfrunning = False
                gblnconsole = False

        End Select
    End Sub

    ''' <summary>
    ''' The order matters. loadexpfile sets the table-name globals and current_configfile before
    ''' fetchthedevusedandind1 queries the device table and builds the prompt. Only then is the
    ''' welcome banner written and the network diagram loaded.
    ''' </summary>
    Private Sub frmconsole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        loadexpfile()
        fetchthedevusedandind1()

        txtconsole.SelectionStart = 0
        ' Assigning SelectedText with the caret at 0 inserts the banner at the top of the box.
        ' Space(35) indents the "Press Enter" line under the first line.
        txtconsole.SelectedText = "       The router simulator is a software-based tool provided for learning purpose." + vbCrLf + vbCrLf + Space(35) + "Press ""Enter"" to start"
        txtconsole.Focus()

        startpmt = True
        strconsoleres1 = ""

        set_truefalse_variables()
        ' SendKeys delivers an End key press to the focused console, moving the caret to the end
        ' of the "Press Enter" line so typing starts there.
        SendKeys.Send("{END}")
        txtconsole.Focus()

        proctoloadnetdgm()
    End Sub
    ''' <summary>
    ''' Reads the device row named by deviceused and takes its first two columns as dev_used_ind and
    ''' device_cat. With no matching row, both keep their earlier values. Indicator 3 selects a ":"
    ''' prompt and any other value selects "&gt;". For example, device "R1" with indicator 1 gives
    ''' prompt1 = "R1&gt;".
    ''' </summary>
    Private Sub fetchthedevusedandind1()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
        ' OleDb binds parameters by position to the "?" placeholders, so the name is ignored. If()
        ' substitutes "" when deviceused is Nothing.
        cmd.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            dev_used_ind = dr.Item(0)
            device_cat = dr.Item(1)
        End If
        dr.Close()

        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & prompt
        Else
            prompt = ">"
            prompt1 = device & prompt
        End If


    End Sub
    ''' <summary>
    ''' Only builds and stores the path in current_configfile; the file is not read here. It also
    ''' resets the shared output state: no buffered output, no "more" paging, and response set to
    ''' "nill".
    ''' </summary>
    Private Sub loadexpfile()
        Dim expfile As String

        expfile = gstrpath & expfilepath
        current_configfile = expfile

        assigndeftableto_variables()

        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False

    End Sub
    ''' <summary>
    ''' Loads BGP data from a text file into bgpiptbl and bgpdevtbl. It skips to the "&lt;bgp
    ''' information&gt;" line and then reads tagged sections until "&lt;switchmacaddress&gt;".
    ''' Whether or not the file exists, next-hop details are filled in afterwards.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim devnamel As String
        Dim configval() As String
        Dim TextLine As String
        Dim configtmp As String
        Dim modno, commapos As Integer
        Dim conftmp As String = ""
        Dim intconfi1 As String
        Dim brouterint1 As String

        If File.Exists(fname) Then

            ' The file is opened read-only. Closing the StreamReader in Finally also closes the
            ' underlying FileStream.
            Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim input As StreamReader = New StreamReader(fs)
            Dim i As Integer
            Dim fieldcount As Integer
            Try

            Do While input.Peek <> -1
                TextLine = input.ReadLine
                TextLine = Trim(TextLine)
                If TextLine = "<bgp information>" Then
                    Exit Do
                End If
            Loop



            intconfi1 = ""
            devnamel = ""

            cmd = New OleDbCommand("select * from " & bgpiptbl, con)
            dr = cmd.ExecuteReader
            dr.Read()
            ' Column names and types come from the reader's schema. devnamel becomes the
            ' comma-joined column list for the INSERT, and configval holds each column's .NET type
            ' name in the same order.
            fieldcount = dr.FieldCount - 1
            ReDim configval(fieldcount)
            For i = 0 To fieldcount
                devnamel = devnamel & dr.GetName(i) & ","
                configval(i) = dr.GetFieldType(i).ToString
            Next
            dr.Close()
            ' Removes the trailing comma, so "a,b,c," becomes "a,b,c".
            devnamel = Strings.Left(devnamel, Len(devnamel) - 1)

            brouterint1 = ""
            modno = 0
            Do While input.Peek <> -1

                TextLine = input.ReadLine
                TextLine = Trim(TextLine)

                ' At the end marker, the pending record is flushed and parsing stops. A record
                ' still pending when the file ends without this marker is not inserted.
                If TextLine = "<switchmacaddress>" And Trim(conftmp) <> "" Then

                    conftmp = Strings.Left(conftmp, Len(conftmp) - 1)

                    cmd = New OleDbCommand("insert into " & bgpiptbl & "(" & devnamel & ") values(" & conftmp & ")", con)

                    cmd.ExecuteNonQuery()
                    conftmp = ""
                    modno = 0
                    Exit Do
                End If

                ' The InStr results are combined with bitwise Or, so the value is nonzero when any
                ' device tag appears but is not a usable position. For "<R1>", InStr "<R" gives 1
                ' and the others give 0, so the result is 1.
                commapos = InStr(TextLine, "<R") Or InStr(TextLine, "<PC") Or InStr(TextLine, "<SW") Or InStr(TextLine, "<WS") Or InStr(TextLine, "<2950")
                If commapos = 0 Then
                    ' A non-device tag such as "<5>" starts a new record. The previous record's
                    ' values are inserted first, if any. Mid then strips the brackets, giving
                    ' brouterint1 = "5," and intconfi1 = "5".
                    commapos = InStr(TextLine, "<")

                    If commapos > 0 Then
                        If Trim(conftmp) <> "" Then
                            conftmp = Strings.Left(conftmp, Len(conftmp) - 1)
                            cmd = New OleDbCommand("insert into " & bgpiptbl & "(" & devnamel & ") values(" & conftmp & ")", con)
                            cmd.ExecuteNonQuery()
                            modno = 0
                            brouterint1 = Mid(TextLine, 2, Len(TextLine) - 2) & ","
                            intconfi1 = brouterint1
                            intconfi1 = Strings.Left(intconfi1, Len(intconfi1) - 1)

                            conftmp = ""
                        Else
                            brouterint1 = Mid(TextLine, 2, Len(TextLine) - 2) & ","
                            intconfi1 = brouterint1
                            intconfi1 = Strings.Left(intconfi1, Len(intconfi1) - 1)
                        End If
                    Else
                        ' A plain line is a value for the next column. configstr converts it using
                        ' that column's type name, and modno counts values in the current record
                        ' and resets on each flush. The result is spliced verbatim into the VALUES
                        ' list.
                        configtmp = configstr(TextLine, configval(modno))
                        conftmp = conftmp & configtmp & ","
                        modno = modno + 1
                    End If
                Else
                    ' Registers the device under the current record number if no row with that
                    ' dev_no exists yet. For "<R1>" the brackets are stripped, giving "R1", and
                    ' the row inserted is (5,'R1').
                    cmd = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & intconfi1 & " ", con)
                    dr = cmd.ExecuteReader
                    TextLine = Strings.Left(TextLine, Len(TextLine) - 1)
                    TextLine = Strings.Right(TextLine, Len(TextLine) - 1)
                    brouterint1 = brouterint1 & "'" & TextLine & "'"
                    If dr.HasRows = False Then
                        cmd = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & brouterint1 & ")", con)
                        cmd.ExecuteNonQuery()
                        brouterint1 = ""
                    End If

                    dr.Close()
                End If
            Loop


            Finally
                input.Close()
            End Try

        End If

        procto_addnexthopdet()

    End Sub
    ''' <summary>
    ''' Joins devices to their BGP interfaces. For each interface whose columns 7 and 8 are not
    ''' "UA", it looks up that named device's named interface and copies its address and mask into
    ''' this interface's next_hopip and next_hopmask. Column indexes are positions in the join
    ''' result.
    ''' </summary>
    Private Sub procto_addnexthopdet()

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dri As OleDbDataReader
        Dim dev_no As Integer
        Dim int_name As String
        Dim dev_name As String
        Dim int_name1 As String
        Dim ip_add As String
        Dim ip_mask As String

        cmd = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)
        dr = cmd.ExecuteReader
        Do While dr.Read = True
            If dr.Item(7) <> "UA" And dr.Item(8) <> "UA" Then
                dev_no = dr.Item(0)
                int_name = dr.Item(4)
                dev_name = dr.Item(7)
                int_name1 = dr.Item(8)

                cmd = New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                cmd.Parameters.AddWithValue("@dev_name", dev_name)
                cmd.Parameters.AddWithValue("@int_name", int_name1)
                dri = cmd.ExecuteReader

                If dri.HasRows = True Then
                    dri.Read()
                    ip_add = dri.Item(0).ToString()
                    ip_mask = dri.Item(1).ToString()
                    ' An empty address or mask found on the peer is stored as "UA" instead.
                    If ip_add = "" Then
                        ip_add = "UA"
                    End If
                    If ip_mask = "" Then
                        ip_mask = "UA"
                    End If

                    cmd = New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
                    cmd.Parameters.AddWithValue("@next_hopip", ip_add)
                    cmd.Parameters.AddWithValue("@next_hopmask", ip_mask)
                    cmd.Parameters.AddWithValue("@int_name", int_name)
                    cmd.Parameters.AddWithValue("@ref", dev_no)
                    cmd.ExecuteNonQuery()
                End If
                dri.Close()


            End If
        Loop

        dr.Close()

    End Sub
    ''' <summary>
    ''' CREATE TABLE raises an error if the table already exists, so this pairs with
    ''' delete_tableentries, which drops it. Every Config_Variable in config_template is copied as a
    ''' row.
    ''' </summary>
    Private Sub insertdatato_routervartable()

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim config_var As String

        cmd = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        dr = cmd.ExecuteReader


        Do While dr.Read = True
            config_var = dr.Item(0)

            cmd = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmd.Parameters.AddWithValue("@Config_Variable", config_var)
            cmd.ExecuteNonQuery()

        Loop
        dr.Close()

    End Sub
    ''' <summary>
    ''' Empties ten data tables and drops rvblestble. The statements run one by one with no
    ''' transaction, so a failure partway leaves the earlier deletes in place.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim cmd As OleDbCommand

        cmd = New OleDbCommand("DELETE * from device", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from vlan_info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from mac_addr", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from port_security", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from int_device", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from int_det", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from eth_iplist", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DELETE * from sw_riplist", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from IPV_Info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("delete * from dhcp_info_tbl", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("DROP TABLE " & rvblestble, con)
        cmd.ExecuteNonQuery()

        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Sets the global table names that the SQL in the other methods is built from. It must run
    ''' before those queries, which is why loadexpfile calls it first thing during Load.
    ''' </summary>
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

End Class
