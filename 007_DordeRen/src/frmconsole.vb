Imports System.Data
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    Dim appbegin As Boolean
    Dim uerrpassword As String
    Dim userpass As Boolean

    Dim passwdlen1, lineno As Integer
    Dim moredisp1, hlpdisp, initmessage, exitdisp, startpmtfront, spacedisp As Boolean
    Dim his, hisd, his1 As Integer
    Dim prevprompt As String
    Dim blnhelp As Boolean
    Dim telsuspend As Boolean
    Dim downkey, uparrow As Boolean
    Dim mousedisp, telsuspend1, frontdisp, updisp, downdisp As Boolean
    ''' <summary>
    ''' VB array bounds are upper bounds, so this holds 11 integers, indexed 0 to 10.
    ''' </summary>
    Dim tblind(10) As Integer
    Dim supcmds As String = ""
    Dim cmdfnd1, helpdisp1, doconthlp As Boolean


    Dim strnetdes, strnetlabel, dev_sel As String
    ''' <summary>
    ''' Cleared on every Load, so a reopened console starts with no carried-over response text.
    ''' </summary>
    Dim strconsoleres1 As String

    ''' <summary>
    ''' Builds every child control through InitializeComponent, so the panels, text box and buttons
    ''' exist before any handler or caller touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its handle even if disposing the designer
        ' component container throws.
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
    ''' <summary>
    ''' WithEvents lets the Handles clauses bind to these controls; each one is created and laid out
    ''' in InitializeComponent before Load runs.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtconsole As System.Windows.Forms.TextBox
    Friend WithEvents panelnetdgm As System.Windows.Forms.Panel
    Friend WithEvents picnetdgm As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butrunciscocp As System.Windows.Forms.Button


    ''' <summary>
    ''' Only a close started by the user from the form's own UI runs the user-command check and
    ''' clears the two running flags; closes for other reasons leave both flags as they were. The
    ''' check runs before the flags are cleared.
    ''' </summary>
    Private Sub frmconsole_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            condto_check_usercommands()
            blnisfrunning = False
            gblnconsole = False

        End If
    End Sub
    ''' <summary>
    ''' The order matters: loadexpfile sets the shared table names and config path first, then the
    ''' device lookup builds the prompt, then the banner is written and the prompt flags are reset
    ''' before the diagram is loaded.
    ''' </summary>
    Private Sub frmconsole_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadexpfile()

        fetchthedevusedandind1()
        ' With the caret at position 0, assigning SelectedText inserts the banner at the start of
        ' the box instead of replacing existing text.
        txtconsole.SelectionStart = 0
        txtconsole.SelectedText = "       The router simulator is a software-based tool provided for learning purpose." & vbCrLf & vbCrLf & _
       Space(35) & "Press ""Enter"" to start"


        txtconsole.Focus()
        startpmt = True
        strconsoleres1 = ""
        set_truefalse_variables()


        ' SendKeys delivers the END keystroke to whichever control has focus, so txtconsole is
        ' focused first and the caret lands at the end of the current line.
        SendKeys.Send("{END}")
        txtconsole.Focus()

        proctoloadnetdgm()


    End Sub

    ''' <summary>
    ''' Looks up the current device by name with a parameter. Appending an empty string turns a
    ''' Nothing name into text. If no row matches, dev_used_ind and device_cat keep their previous
    ''' values. An index of 3 gives the prompt ":" and any other index gives "&gt;". For example,
    ''' device "R1" yields "R1&gt;".
    ''' </summary>
    Private Sub fetchthedevusedandind1()
        Dim commandrr As New OleDbCommand("select * from device where Device_Name = ?", con)
        commandrr.Parameters.AddWithValue("@Device_Name", deviceused & "")
        Dim readerr As OleDbDataReader
        readerr = commandrr.ExecuteReader
        If readerr.HasRows Then
            readerr.Read()
            dev_used_ind = CInt(readerr.Item(0))
            device_cat = CStr(readerr.Item(1))
        End If
        readerr.Close()

        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & prompt
        Else
            prompt = ">"
            prompt1 = device & prompt
        End If

    End Sub

  
    ''' <summary>
    ''' Builds the config path by plain concatenation, so gstrpath and expfilepath must between them
    ''' supply the separator. It then assigns the shared table names and resets the output buffer
    ''' and paging state before any query runs.
    ''' </summary>
    Private Sub loadexpfile()
        current_configfile = gstrpath & expfilepath
        assigndeftableto_variables()
        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False

    End Sub

    ''' <summary>
    ''' Loads BGP addressing from a text file into the database. It skips to the "&lt;bgp
    ''' information&gt;" line and reads the column list of the IP table. It then parses groups up to
    ''' "&lt;switchmacaddress&gt;": a bracketed label starts a group, each plain line becomes the
    ''' next column value, and a device tag links the label to a device name. Next-hop details are
    ''' filled in afterwards, even when the file does not exist.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim strline, strlbl, chkval, strings, strch As String
        Dim iplocstr, fieldnames() As String
        Dim i, intcount As Integer
        Dim readerr As OleDbDataReader
        strch = ""
        iplocstr = ""
        If System.IO.File.Exists(fname) Then
            Dim fs As System.IO.FileStream = New System.IO.FileStream(fname, System.IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fs)
            Try


            ' If the start marker is absent, this loop consumes the whole file and the parsing
            ' loop below reads nothing.
            Do While sr.Peek <> -1
                strline = sr.ReadLine
                strline = Trim(strline)
                If strline = "<bgp information>" Then
                    Exit Do
                End If
            Loop
            strlbl = ""
            strings = ""
            Dim Commandr As New OleDbCommand("select * from " & bgpiptbl, con)
            readerr = Commandr.ExecuteReader
            readerr.Read()
            ' Column names and types come from the reader's schema. Trimming the last comma turns
            ' columns ip_add and mask_add into "ip_add,mask_add" for the INSERT column list.
            ReDim fieldnames(readerr.FieldCount - 1)
            For i = 0 To readerr.FieldCount - 1
                strings = strings + readerr.GetName(i) + ","
                fieldnames(i) = readerr.GetFieldType(i).ToString
            Next
            readerr.Close()
            strings = Microsoft.VisualBasic.Left(strings, Len(strings) - 1)
            intcount = 0

            Do While sr.Peek <> -1
                strline = sr.ReadLine
                strline = Trim(strline)

                ' On the end marker, any pending row is written after its trailing comma is
                ' removed. The next test handles the case where no row is pending.
                If strline = "<switchmacaddress>" And Trim(strch) <> "" Then
                    strch = Microsoft.VisualBasic.Left(strch, Len(strch) - 1)
                    Dim commanduup2 As New OleDbCommand("insert into " & bgpiptbl & "(" & strings & ") values(" & strch & ")", con)
                    commanduup2.ExecuteNonQuery()
                    strch = ""
                    intcount = 0
                    Exit Do
                End If
                If strline = "<switchmacaddress>" Then
                    Exit Do
                End If


                ' InStr returns 0 when the text is absent, so this branch takes every line that
                ' carries none of the five device tags.
                If InStr(strline, "<R") = 0 And InStr(strline, "<PC") = 0 And InStr(strline, "<SW") = 0 And InStr(strline, "<WS") = 0 And InStr(strline, "<2950") = 0 Then
                    ' A bracketed label such as "<3>" becomes "3" because Mid drops the first and
                    ' last characters. Any pending row is inserted first, and intcount is reset so
                    ' the new group's values line up with column 0 again.
                    If InStr(strline, "<") > 0 Then
                        If Trim(strch) <> "" Then
                            strch = Microsoft.VisualBasic.Left(strch, Len(strch) - 1)
                            Dim commanduup1 As New OleDbCommand("insert into " & bgpiptbl & "(" & strings & ") values(" & strch & ")", con)
                            commanduup1.ExecuteNonQuery()
                            intcount = 0
                            iplocstr = Mid(strline, 2, Len(strline) - 2) + ","
                            strlbl = iplocstr
                            strlbl = Microsoft.VisualBasic.Left(strlbl, Len(strlbl) - 1)
                            strch = ""
                        Else
                            iplocstr = Mid(strline, 2, Len(strline) - 2) + ","
                            strlbl = iplocstr
                            strlbl = Microsoft.VisualBasic.Left(strlbl, Len(strlbl) - 1)
                        End If

                    Else
                        ' Each value is converted by configstr using the type of the column at
                        ' position intcount. A group needs no more value lines than the table has
                        ' columns, or fieldnames is indexed past its end.
                        chkval = configstr(strline, fieldnames(intcount))
                        strch = strch & chkval + ","
                        intcount = intcount + 1

                    End If
                Else
                    ' A tag such as "<R1>" is stripped to "R1" and stored against the current
                    ' label. The row is inserted only when that dev_no is not already present, so
                    ' repeated tags add nothing.
                    Dim commanduup As New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = ? ", con)
                    commanduup.Parameters.AddWithValue("@dev_no", strlbl)
                    readerr = commanduup.ExecuteReader
                    strline = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                    strline = Microsoft.VisualBasic.Right(strline, Len(strline) - 1)
                    iplocstr = iplocstr + "'" + strline + "'"
                    If readerr.HasRows = False Then
                        Dim commanduup1 As New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (?,?)", con)
                        commanduup1.Parameters.AddWithValue("@dev_no", strlbl)
                        commanduup1.Parameters.AddWithValue("@dev_name", strline)
                        commanduup1.ExecuteNonQuery()
                        iplocstr = ""
                    End If
                    readerr.Close()

                End If

            Loop

            Finally
                sr.Close()
            End Try
        End If
        procto_addnexthopdet()
    End Sub

    ''' <summary>
    ''' Joins the BGP device and IP tables on dev_no = ref. For each row whose columns 7 and 8 hold
    ''' a neighbour device and interface rather than "UA", it looks up that interface's address and
    ''' mask. It then writes them to this row's next_hopip and next_hopmask, matched on int_name
    ''' (column 4) and ref (column 0). The column positions assume the device table's columns come
    ''' first in the join.
    ''' </summary>
    Private Sub procto_addnexthopdet()

        Dim Commandy2 As New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)
        Dim readery1 As OleDbDataReader = Commandy2.ExecuteReader
        While readery1.Read()
            If readery1.Item(7) <> "UA" And readery1.Item(8) <> "UA" Then
                Dim commandynew As OleDbDataReader
                Dim x1 As Integer = readery1.Item(0)
                Dim inm1 As String = readery1.Item(4)

                Dim devname1 As String = readery1.Item(7)
                Dim ifname1 As String = readery1.Item(8)

                Dim Commandy3 As New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                Commandy3.Parameters.AddWithValue("@dev_name", devname1)
                Commandy3.Parameters.AddWithValue("@int_name", ifname1)
                commandynew = Commandy3.ExecuteReader

                ' Only the first matching neighbour row is used. Empty address or mask text is
                ' stored as "UA", the same marker the join filter checks for.
                If commandynew.HasRows Then
                    commandynew.Read()
                    Dim str1 As String = CStr(commandynew.Item(0))
                    Dim str2 As String = CStr(commandynew.Item(1))
                    If str1 = "" Then
                        str1 = "UA"
                    End If
                    If str2 = "" Then
                        str2 = "UA"
                    End If

                    Dim commandup3 As New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
                    commandup3.Parameters.AddWithValue("@next_hopip", str1)
                    commandup3.Parameters.AddWithValue("@next_hopmask", str2)
                    commandup3.Parameters.AddWithValue("@int_name", inm1)
                    commandup3.Parameters.AddWithValue("@ref", x1)
                    commandup3.ExecuteNonQuery()
                End If

                commandynew.Close()

            End If
        End While
        readery1.Close()

    End Sub



    ''' <summary>
    ''' Creates the router variables table with one text column and copies every Config_Variable
    ''' from config_template into it. CREATE TABLE fails if the table already exists, so
    ''' delete_tableentries must drop it before this runs again.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim tval As String
        Dim Commandcr As New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        Commandcr.ExecuteNonQuery()
        Dim Commandy As New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        Dim readery As OleDbDataReader = Commandy.ExecuteReader
        While readery.Read()
            tval = CStr(readery.Item(0))
            Dim Commandcy As New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            Commandcy.Parameters.AddWithValue("@Config_Variable", tval)
            Commandcy.ExecuteNonQuery()
        End While
        readery.Close()
    End Sub


    ''' <summary>
    ''' Empties each fixed device, VLAN, MAC, interface, IP and DHCP table while keeping their
    ''' structure. The router variables table is dropped entirely, and insertdatato_routervartable
    ''' rebuilds it. The DROP fails if that table is not present.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim Commandd As New OleDbCommand("DELETE * from device", con)
        Commandd.ExecuteNonQuery()
        Dim Commanddlan As New OleDbCommand("DELETE * from vlan_info", con)
        Commanddlan.ExecuteNonQuery()
        Dim Commanduplan As New OleDbCommand("DELETE * from mac_addr", con)
        Commanduplan.ExecuteNonQuery()
        Dim Commandlan As New OleDbCommand("DELETE * from port_security", con)
        Commandlan.ExecuteNonQuery()
        Dim Commandlan1 As New OleDbCommand("DELETE * from int_device", con)
        Commandlan1.ExecuteNonQuery()
        Dim Commandlan2 As New OleDbCommand("DELETE * from int_det", con)
        Commandlan2.ExecuteNonQuery()
        Dim Commandlan3 As New OleDbCommand("DELETE * from eth_iplist", con)
        Commandlan3.ExecuteNonQuery()
        Dim Commandlan4 As New OleDbCommand("DELETE * from sw_riplist", con)
        Commandlan4.ExecuteNonQuery()
        Dim Commandipv As New OleDbCommand("delete * from IPV_Info", con)
        Commandipv.ExecuteNonQuery()
        Dim Commanddhcp As New OleDbCommand("delete * from dhcp_info_tbl", con)
        Commanddhcp.ExecuteNonQuery()

        Dim Commanddelt As New OleDbCommand("DROP TABLE " & rvblestble, con)
        Commanddelt.ExecuteNonQuery()

        Commanddelt.Dispose()

    End Sub
    ''' <summary>
    ''' Sets the shared table-name variables that other queries concatenate into SQL. loadexpfile
    ''' calls it before any BGP or routing table is read or written.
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
