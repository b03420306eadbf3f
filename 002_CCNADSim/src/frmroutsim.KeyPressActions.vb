' Runs the router simulator's console through keystroke handlers and database setup. Interface
' rows are copied from the device and interface tables into the routing, IPV_Info and
' dhcp_info_tbl tables, and window geometry is saved to and restored from the registry. Each key
' handler branches on form-wide flags such as startpmt, linepass, userpasscheck and moredisp, and
' on the current prompt, device and query_rec. It redraws txtconsole by selecting all text and
' assigning SelectedText, which also leaves the caret at the end. History counters (his, his1,
' hisd) and paging state (lineno, showdisp, buffer1) are shared across these handlers, so they
' must be reset together.
Imports System.Data.OleDb

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' For each joined device and interface row, passes the address and mask to
    ''' ip_router_populate_new only when the device's row in the device table has 1 in its first
    ''' column, the interface name contains "ethernet" (case-insensitive, so "FastEthernet0/0"
    ''' matches), and the ip is neither "UA" nor "NA".
    ''' </summary>
    Private Sub procto_loadethiplist_table()

        ' The INNER JOIN drops devices with no interface rows. The reads below rely on this column
        ' order: 0 dev_name, 1 ip, 2 mask, 3 int_name.
        Dim cmd2 As OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] ,[" & riptbl & "].[mask],[" & riptbl & "].[int_name]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)


        Dim dr2 As OleDbDataReader = cmd2.ExecuteReader
        Dim cmd3 As OleDbCommand
        Dim dr3 As OleDbDataReader
        Dim devnme As String
        Dim intname As String
        Dim ip1 As String
        Dim mask1 As String
        Dim devind As Integer

        While dr2.Read
            devnme = dr2(0)
            intname = dr2(3)
            ip1 = dr2(1)
            mask1 = dr2(2)
            cmd3 = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmd3.Parameters.AddWithValue("?", devnme)
            ' Reset for every row, so a device name that is missing from the device table leaves
            ' devind at 0 and the interface is skipped.
            devind = 0

            dr3 = cmd3.ExecuteReader
            dr3.Read()
            ' If Read found no row, HasRows is false and dr3(0) is never touched.
            If dr3.HasRows Then
                devind = dr3(0)

            End If
            dr3.Close()
            If devind = 1 And (InStr(1, intname, "ethernet", vbTextCompare) <> 0 Or InStr(1, intname, "fastethernet", vbTextCompare) <> 0) And ip1 <> "UA" And ip1 <> "NA" Then

                ip_router_populate_new(ip1, mask1)

            End If
        End While
        dr2.Close()
        ' Ethernet entries go in first, then add_sw_riplist runs, then interface rows are copied
        ' into the IPV and DHCP tables.
        add_sw_riplist()
        proctoadd_interfaceinfo_toipv6andDHCPtable()

    End Sub

    ''' <summary>
    ''' Makes two identical passes over the device table. The first inserts one IPV_Info row per
    ''' interface row whose ref equals the device's first column; the second does the same into
    ''' dhcp_info_tbl. Nothing here checks for existing rows, so a second call adds the same rows
    ''' again.
    ''' </summary>
    Private Sub proctoadd_interfaceinfo_toipv6andDHCPtable()

        Dim cmd3 As OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble, con)


        Dim dr3 As OleDbDataReader = cmd3.ExecuteReader
        Dim devno As Integer
        Dim cmd4 As OleDbCommand
        Dim dr4 As OleDbDataReader
        Dim intname As String
        Dim nextdevnme As String
        Dim nextintnme As String


        While dr3.Read
            devno = dr3(0)

            ' The inner reader is opened and closed once per device row, while the outer reader
            ' stays open.
            cmd4 = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & devno, con)
            dr4 = cmd4.ExecuteReader
            While dr4.Read
                intname = dr4(0)
                nextdevnme = dr4(1)
                nextintnme = dr4(2)
                ' Each row's interface name and next-hop device and interface are inserted
                ' unchanged, tagged with the device number as ref.
                Dim cmdins As OleDb.OleDbCommand = New OleDbCommand("insert into IPV_Info(int_name,next_hop_dev,next_hop_intname,ref) values('" & intname & "','" & nextdevnme & "','" & nextintnme & "'," & devno & ")", con)
                cmdins.ExecuteNonQuery()

            End While
            dr4.Close()
        End While
        dr3.Close()

        ' add also to DHCP table

        Dim cmd5 As OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble, con)


        Dim dr5 As OleDbDataReader = cmd5.ExecuteReader
        Dim devno1 As Integer
        Dim cmd6 As OleDbCommand
        Dim dr6 As OleDbDataReader
        Dim intname1 As String
        Dim nextdevnme1 As String
        Dim nextintnme1 As String

        While dr5.Read
            devno1 = dr5(0)

            ' Same query as the first pass; only the target table of the insert differs.
            cmd6 = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & devno1, con)
            dr6 = cmd6.ExecuteReader
            While dr6.Read
                intname1 = dr6(0)
                nextdevnme1 = dr6(1)
                nextintnme1 = dr6(2)
                Dim cmdins As OleDb.OleDbCommand = New OleDbCommand("insert into dhcp_info_tbl(int_name,next_hop_dev,next_hop_intname,ref) values('" & intname1 & "','" & nextdevnme1 & "','" & nextintnme1 & "'," & devno1 & ")", con)
                cmdins.ExecuteNonQuery()

            End While
            dr6.Close()
        End While
        dr5.Close()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' 24-hour clock, for example 14:05:09.
        lbltime.Text = Now.ToString("HH:mm:ss")
    End Sub


    ''' <summary>
    ''' Reads the keys that saveform_settingstoregistry writes. An empty Max value means nothing was
    ''' ever saved, and the designer geometry stays. A maximized state only maximizes the form, a
    ''' minimized one is ignored, and a normal state applies the stored bounds.
    ''' </summary>
    Private Sub proctorestore_formsettings()

        Dim sLeft As String
        Dim sTopPos As String
        Dim sWidth As String
        Dim sHeight As String
        Dim sState As String

        sLeft = GetSetting("CCNADSim", "frmroutsim", "Left", "")
        sTopPos = GetSetting("CCNADSim", "frmroutsim", "Top", "")
        sWidth = GetSetting("CCNADSim", "frmroutsim", "Width", "")
        sHeight = GetSetting("CCNADSim", "frmroutsim", "Height", "")
        sState = GetSetting("CCNADSim", "frmroutsim", "Max", "")

        If sState <> "" Then
            If CDbl(sState) = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Maximized
            Else
                If CDbl(sState) <> FormWindowState.Minimized Then
                    ' When all four bounds are empty, the designer geometry is left unchanged.
                    If sLeft = "" And sTopPos = "" And sWidth = "" And _
                                                                    sHeight = "" Then
                    Else
                        ' The stored strings are converted to integers implicitly on assignment.
                        Me.Left = sLeft
                        Me.Top = sTopPos
                        Me.Width = sWidth
                        Me.Height = sHeight
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Writes nothing while minimized. When maximized, only Max is written, so the last normal
    ''' bounds survive for the next restore.
    ''' </summary>
    Private Sub saveform_settingstoregistry()

        If Me.WindowState = FormWindowState.Maximized Then

            SaveSetting("CCNADSim", "frmroutsim", "Max", FormWindowState.Maximized)
        Else
            If Me.WindowState = FormWindowState.Normal Then
                SaveSetting("CCNADSim", "frmroutsim", "Left", Me.Left)
                SaveSetting("CCNADSim", "frmroutsim", "Top", Me.Top)
                SaveSetting("CCNADSim", "frmroutsim", "Width", Me.Width)
                SaveSetting("CCNADSim", "frmroutsim", "Height", Me.Height)
                SaveSetting("CCNADSim", "frmroutsim", "Max", FormWindowState.Normal)
            End If
        End If

    End Sub
    Private Sub cmdnetwdgm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdnetwdgm.Click

        Dim frmnetdgm1 As frmnetdgm = New frmnetdgm()
        frmnetdgm1.ShowDialog()
        ' The diagram form reports through gblnnetdgmclose. False means a fresh prompt1 line is
        ' appended and the starting-prompt mode ends. True is reset here, so the next dialog
        ' starts from false.
        If gblnnetdgmclose = False Then
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = txtconsole.Text + vbCrLf + prompt1
            txtconsole.Focus()
            startpmt = False
        ElseIf gblnnetdgmclose = True Then
            gblnnetdgmclose = False
            txtconsole.Focus()
        End If


    End Sub

    Private Sub cmdexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdexit.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Order matters. The starting prompt, then a line-password entry, then a user-password entry
    ''' each consume the line and return before any command parsing. After them comes paged output,
    ''' then the four copy dialog prompts (compared case-insensitively), and only then normal
    ''' command dispatch.
    ''' </summary>
    Private Sub procfor_keyasci13()

        Dim dispstr As String = ""

        If startpmt Then
            procto_setstartingprompt()

            Exit Sub
        ElseIf linepass = True Then
            linepass = False
            ' Set before subpasswdcheck so the check knows it is validating the line password.
            linepasscheck = True
            subpasswdcheck(pass)
            Exit Sub
        ElseIf userpasscheck = True Then
            userpasscheck = False
            subpasswdcheck(uerrpassword)
            Exit Sub
        End If

        If moredisp Then

            procto_setformoredisp(dispstr)
            Exit Sub

        ElseIf UCase(prompt) = UCase("Enter host address:") Then
            proctosetpromptforhostadd_copyruntotftp()
        ElseIf UCase(prompt) = UCase("Enter Destination filename:") Then
            proctosetpromptfordestadd_copyruntotftp()
        ElseIf UCase(prompt) = UCase("Enter address of remote host[]:") Then
            proctosetpromptforremotehost_copttftptorunorstart()
        ElseIf UCase(prompt) = UCase("Enter Destination filename[]:") Then

            proctosetpromptfordestfile_copytftptorunorstart()
        Else
            ' The default prompt is restored before query_rec is examined.
            setdefprompt() 'set the default prom based on device type used

            If StrComp(query_rec, "exit", vbTextCompare) = 0 Then

                procto_checkexitcommand()
                Exit Sub

            ElseIf StrComp(query_rec, "logout", vbTextCompare) = 0 Then
                procto_checkforlogoutcommand()
                Exit Sub
            ElseIf StrComp(query_rec, "end", vbTextCompare) = 0 Then
                dispstr = functo_checkforendcommand()
                disprescontintextbox(dispstr)
                Exit Sub
            ElseIf query_rec <> "" Then

                ' A non-empty line is recorded in history and checked; an empty line only sets
                ' cmdfnd to True so the display tail below still runs.
                checkthe_commandtyped()
            ElseIf query_rec = "" Then

                checkthe_commandtyped1()
            End If

        End If

        ' cmdfnd, as left by the calls above, picks which text is printed after the command.
        If cmdfnd Then
            dispstr = functocheckfor_cmdfindtrue()
            disprescontintextbox(dispstr)

        ElseIf cmdfnd = False Then

            dispstr = functocheckfor_cmdfindfalse()
            disprescontintextbox(dispstr)
        End If

    End Sub
    ''' <summary>
    ''' Guards deletions by measuring the last non-empty console line and making txtconsole
    ''' read-only when the key would eat into the prompt. Example with device "Router" and prompt
    ''' "#": "Router#" has 7 characters, below 7 + 1, so it is locked, while "Router#s" has 8 and is
    ''' allowed.
    ''' </summary>
    Private Sub procforkeyascii8(ByVal keyas As Integer)

        Dim strcurrline() As String
        Dim l As Integer
        Dim length As Integer

        If userpasscheck Or linepass Then
            strcurrline = Split(txtconsole.Text, vbCrLf)
            l = UBound(strcurrline)

            ' When the text ends with a line break, the last split element is empty, so the line
            ' before it is measured instead.
            length = Len(If(strcurrline(l) <> "", strcurrline(l), strcurrline(l - 1)))
            If length <= 9 Then txtconsole.ReadOnly = True : Exit Sub

            ' In password modes, lines longer than 9 characters hand the key to procto_passcheck,
            ' which tracks the hidden characters.
            procto_passcheck(keyas)


        Else
            strcurrline = Split(txtconsole.Text, vbCrLf)
            l = UBound(strcurrline)
            If (hlpdisp Or ctrlz) And strcurrline(l) <> "" Then
                length = Len(strcurrline(l))
            ElseIf strcurrline(l) <> "" Then
                length = Len(strcurrline(l))
            Else
                length = Len(strcurrline(l - 1))
            End If
            If length < Len(prompt) + Len(device) + 1 And Not userpasscheck And Not linepass Then txtconsole.ReadOnly = True
        End If

    End Sub


    ''' <summary>
    ''' Acts only while telsuspend is set. Switches back to the device saved in prevdev and
    ''' prevdevused and looks up its dev_index: index 3 gets the prompt ":" and any other gets "#".
    ''' It then prints the new prompt and clears telsuspend. If no row matches, dev_used_ind keeps
    ''' its previous value.
    ''' </summary>
    Private Sub procforkeyascii120()

        Dim dispstr As String
        Dim rsforsuspend As OleDb.OleDbDataReader
        Dim cmdforsuspend As OleDb.OleDbCommand
        dispstr = ""


        If telsuspend = True Then

            device = prevdev
            deviceused = prevdevused
            cmdforsuspend = New System.Data.OleDb.OleDbCommand("select dev_index from  device where Device_Name = ? ", con)
            cmdforsuspend.Parameters.AddWithValue("?", If(deviceused, ""))
            rsforsuspend = cmdforsuspend.ExecuteReader
            If rsforsuspend.HasRows Then

                rsforsuspend.Read()
                dev_used_ind = rsforsuspend(0)

            End If
            rsforsuspend.Close()


            dispstr = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            If dev_used_ind = 3 Then
                prompt = ":"
            Else
                prompt = "#"
            End If
            txtconsole.SelectedText = dispstr + device + prompt
            helpdisp = True
            ' SendKeys only queues the keystroke; it is processed after this handler returns.
            SendKeys.Send("{UP}")
            telsuspend = False

        End If

    End Sub


    Private Sub procforkeyascii32or9()

        Dim numpage As Integer
        If moredisp Then
            txtconsole.SelectionStart = 0
            ' Drops the last 10 characters, which covers the 8-character --MORE-- marker this
            ' method appends.
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            Dim dispstr As String = txtconsole.SelectedText
            lineno += 1
            For numpage = lineno To lineno + 19
                If numpage <= UBound(showdisp) Then
                    buffer1 += (showdisp(numpage) + vbCrLf)
                Else
                    ' Running past UBound(showdisp) ends paging. The remaining lines and a fresh
                    ' prompt are written, and lineno and the history pointers are reset.
                    moredisp = False
                    Exit For
                End If
            Next
            If moredisp Then
                buffer1 += "--MORE--"
                dispstr += buffer1
                buffer1 = ""


                lineno += 19

            End If
            If moredisp = False Then
                lineno = 19
                hlpdisp = True
                dispstr += buffer1 + device + prompt
                buffer1 = ""
                his1 = his - 1
                hisd = 1
            End If
            moredisp1 = True
            ctrlz = True
            outputdisp = True

            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = dispstr
            SendKeys.Send("{BACKSPACE}")
        Else
            ' Outside paging, the key becomes a completion request.
            spacedisp = True
            procfor_taborspcebarkeypressed()

        End If

    End Sub

    ''' <summary>
    ''' Takes the last non-empty console line and strips device and prompt to get the typed text,
    ''' then normalizes spaces. commandcomplete leaves its answer in cmd_left. A distinct completion
    ''' is appended to the line; "Ambigiuos Command" lists the candidates instead.
    ''' </summary>
    Private Sub procfor_taborspcebarkeypressed()

        Dim strstrsplit() As String
        Dim strnow As String
        Dim cur_lin As String
        Dim strbackup As String
        Dim strsplit() As String


        strsplit = Split(txtconsole.Text, vbCrLf)

        If strsplit(UBound(strsplit)) <> "" Then

            cur_lin = strsplit(UBound(strsplit))

        Else
            cur_lin = strsplit(UBound(strsplit) - 1)
        End If

        ' InStr returns a position, and any nonzero value counts as True. If the prompt is missing
        ' from the line, strnow stays empty and nothing happens.
        If InStr(cur_lin, prompt) Then
            ' Assumes the line starts with device then prompt. Example: "Router#sh" with device
            ' "Router" and prompt "#" yields "sh".
            strnow = Strings.Right(cur_lin, Len(cur_lin) - Len(device) - Len(prompt))

        Else
            strnow = ""

        End If


        strnow = Trim(strnow)
        strnow = Trim_spaces(strnow)

        strbackup = strnow
        If strnow <> "" Then

            strstrsplit = Split(strnow, " ")

            cmd_left = ""

            commandcomplete(strnow)
            buffer1 = ""

            If cmd_left <> "" And cmd_left <> "Command not found" And cmd_left <> "Ambigiuos Command" And cmd_left <> "identifier" And cmd_left <> strbackup Then

                ' Keeps only the untyped tail of the completion. Example: last word "sh" and
                ' cmd_left "show" give "ow", and the console gets "ow ".
                cmd_left = Strings.Right(cmd_left, Len(cmd_left) - Len(strstrsplit(UBound(strstrsplit))))

                txtconsole.SelectionStart = 0

                If UBound(strstrsplit) = 0 And strsplit(UBound(strsplit)) = "" Then
                    ' When the text ends with a line break, the last two characters (vbCrLf) are
                    ' left out so the completion joins the command line.
                    txtconsole.SelectionLength = Len(txtconsole.Text) - 2

                ElseIf strsplit(UBound(strsplit)) = "" Then
                    txtconsole.SelectionLength = Len(txtconsole.Text) - 2
                Else

                    txtconsole.SelectionLength = Len(txtconsole.Text)
                End If

                outputdisp = True

                strnow = txtconsole.SelectedText
                strnow = strnow + cmd_left + " "

                strnow += buffer1


                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = strnow
                ctrlz = True
                SendKeys.Send("{BACKSPACE}")
                SendKeys.Send("{END}")


            ElseIf cmd_left = "Ambigiuos Command" Then

                ctrlz = True

                ' A single word goes to proctolist_availablecmds, several words to
                ' proctolist_availablecmds1. Either may set cont_help1 or helpdisp, and then the
                ' list is printed between the old text and a re-typed prompt with the input.
                strstrsplit = Split(strnow, " ")
                If UBound(strstrsplit) = 0 Then
                    proctolist_availablecmds(strnow)
                Else
                    If UBound(strstrsplit) > 0 Then
                        proctolist_availablecmds1(strnow)
                    End If
                End If

                If cont_help1 = True Then

                    cont_help1 = False

                    Dim newdisp As String

                    txtconsole.SelectionStart = 0
                    txtconsole.SelectionLength = Len(txtconsole.Text)

                    newdisp = txtconsole.Text + vbCrLf + cmd_help + vbCrLf + device + prompt + strnow


                    txtconsole.SelectedText = newdisp
                    SendKeys.Send("{BACKSPACE}")
                    SendKeys.Send("{END}")
                    ' Cleared so the same list is not printed again.
                    cmd_help = ""
                End If

                If helpdisp = True Then

                    helpdisp = False

                    txtconsole.SelectionStart = 0
                    txtconsole.SelectionLength = Len(txtconsole.Text)
                    Dim newdisp As String
                    newdisp = txtconsole.Text + vbCrLf + cmd_help + vbCrLf + device + prompt + strnow


                    txtconsole.SelectedText = newdisp
                    SendKeys.Send("{BACKSPACE}")
                    SendKeys.Send("{END}")

                    cmd_help = ""
                End If


            End If


        End If

    End Sub


    ''' <summary>
    ''' Lists commands for the current prompt and device index whose name starts with cmdtyped ("sh"
    ''' becomes the LIKE pattern "sh%"). Only rows whose column 5 is true are kept. Column 3 is
    ''' padded to 20 characters and column 15 appended; for example "show" gets 16 spaces. The
    ''' result goes to cmd_help, and helpdisp is set.
    ''' </summary>
    Private Sub proctolist_availablecmds(ByVal cmdtyped As String)

        Dim datasetcmd As OleDb.OleDbCommand

        Dim rowcmd As OleDb.OleDbDataReader

        Dim cmdlist As String

        cmdtyped = cmdtyped & "%"


        cmdlist = "Possible completions"

        datasetcmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? And ref = " & dev_used_ind & " ", con)
        datasetcmd.Parameters.AddWithValue("?", cmdtyped)
        datasetcmd.Parameters.AddWithValue("?", If(prompt, ""))
        rowcmd = datasetcmd.ExecuteReader

        Dim strdisp As String
        While rowcmd.Read

            If rowcmd(2) = prompt And rowcmd(5) = True Then

                strdisp = ""

                strdisp = rowcmd(3)

                Dim nospace As Integer
                nospace = Len(strdisp)
                nospace = 20 - nospace

                strdisp = strdisp + Space(nospace)


                strdisp = strdisp + rowcmd(15)
                cmdlist = cmdlist + vbCrLf + strdisp


            End If

        End While
        rowcmd.Close()
        cmd_help = cmdlist

        outputdisp = True
        helpdisp = True

    End Sub


    ''' <summary>
    ''' In password modes the console stays read-only while characters go into passchr. Key 8
    ''' (backspace) steps pas back, never below 0, and empties that slot. Other keys are stored
    ''' while pas &lt; passwdlen. Example: with passwdlen 5, slots 0 to 4 fill and a sixth key shows
    ''' the message.
    ''' </summary>
    Private Sub procto_passcheck(ByVal keyas As Integer)

        If userpasscheck Or linepass Then
            txtconsole.ReadOnly = True


            If keyas = 8 Then
                txtconsole.ReadOnly = False

                If pas > 0 Then
                    pas -= 1
                End If

                passchr(pas) = ""
            ElseIf pas < passwdlen Then
                passchr(pas) = Chr(keyas)
                passdisplay = True
                pas += 1

                SendKeys.Send("{UP}")

            Else
                MsgBox("sorry!Number of Characters are more than the actual password length ")
                txtconsole.ReadOnly = True

            End If

        Else

            ' Asc(32) reads the first character of "32", giving 51, so the second test holds and
            ' the branch depends on moredisp alone.
            If moredisp = True And Not Asc(32) = 32 Then


                lineno = 19

                moredisp = False


                txtconsole.SelectionStart = 0
                ' Cuts the trailing --MORE-- marker and ends paging with a fresh prompt line.
                txtconsole.SelectionLength = Len(txtconsole.Text) - 10

                Dim dispstr As String = txtconsole.SelectedText
                dispstr = dispstr + vbCrLf + device + prompt

                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = dispstr

                ctrlz = True

                SendKeys.Send("{BACKSPACE}")

            End If

        End If

    End Sub


    ''' <summary>
    ''' Help request. Blocked in password modes. During paging it aborts the page and prints a
    ''' prompt. Otherwise the text after device and prompt becomes query_rec: empty text shows the
    ''' general help via helpdisplay1, and non-empty text shows context help via content_help2.
    ''' </summary>
    Private Sub procfor_keyascii63()

        Dim strcurrline() As String
        Dim l As Integer
        Dim length As Integer
        Dim dispstr As String = ""

        If userpasscheck Or linepass Then txtconsole.ReadOnly = True : Exit Sub


        If moredisp Then

            lineno = 19


            moredisp = False


            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10

            dispstr = txtconsole.SelectedText

            dispstr = dispstr + vbCrLf + device + prompt

            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = dispstr

            ctrlz = True


            SendKeys.Send("{BACKSPACE}")
        Else

            strcurrline = Split(txtconsole.Text, vbCrLf)
            l = UBound(strcurrline)
            If strcurrline(l) <> "" Then

                length = Len(strcurrline(l)) - Len(device) - Len(prompt)
                ' Example: "Router#" with device "Router" gives a length of 0, so query_rec is not
                ' reassigned.
                If length > 0 Then
                    query_rec = Strings.Right(strcurrline(l), length)

                End If
            Else


                length = Len(strcurrline(l - 1)) - Len(device) - Len(prompt)
                If length > 0 Then
                    query_rec = Strings.Right(strcurrline(l - 1), length)

                End If

            End If

            If query_rec = "" Then

                his1 = his - 1

                hisd = 1
                helpdisplay1()

            Else
                hisd = 1
                his1 = his - 1
                content_help2(query_rec)
            End If

        End If

        ' Set on every path that is not a password mode.
        blnhelp = True

    End Sub


    ''' <summary>
    ''' From any listed configuration mode, returns to "#". First runs the ISDN check for IsdnBri
    ''' interfaces or the frame check for serial interfaces, skipped when dev_used_ind is 2; a
    ''' subinterface always gets the frame check. Then clears the interface state and prints the
    ''' configured-from-console message. In other modes the console is only made read-only.
    ''' </summary>
    Private Sub procfor_keyascii26()

        If prompt = "(config)#" Or prompt = "(config-if)#" Or prompt = "(config-router)#" Or prompt = "(config-line)#" Or prompt = "(config-subif)#" Or prompt = "(config-controller)#" Or prompt = "(config-ext-nacl)#" Or prompt = "(vlan)#" Then

            If prompt = "(config-if)#" And InStr(interface_type, "IsdnBri") <> 0 And dev_used_ind <> 2 Then
                L2isdn_check()
            End If

            If (prompt = "(config-if)#" And InStr(interface_type, "serial") <> 0 And dev_used_ind <> 2) Or prompt = "(config-subif)#" Then
                L2frame_check()
            End If
            ctrlz = True

            int_port = ""


            prompt = "#"

            ifacetype = "nill"

            interface_type = ""


            response = "%SYS-5-CONFIG_I: Configured from console by console"
            Dim dispstr As String

            txtconsole.SelectionStart = 0
            dispstr = txtconsole.Text + response + vbCrLf + device + prompt
            ' Reset after being copied into dispstr, so later code sees no pending response.
            response = "nill"
            txtconsole.SelectionLength = Len(txtconsole.Text)
            SendKeys.Send("{END}")


            txtconsole.SelectedText = dispstr


        Else
            txtconsole.ReadOnly = True
        End If


    End Sub


    ''' <summary>
    ''' Records query_rec in history before checking it. Example: with his 0, cmdhis(0) = "show",
    ''' his1 = 0 and his = 1. prevprompt is captured first, because commandcheck1 may change prompt.
    ''' </summary>
    Private Sub checkthe_commandtyped()

        ReDim Preserve cmdhis(his)

        cmdhis(his) = query_rec

        his1 = UBound(cmdhis)


        his = his + 1

        hisd = 1
        prevprompt = prompt

        commandcheck1()

    End Sub
    ''' <summary>
    ''' An empty line is not added to history. his1 is reset to the newest entry only when his &gt;
    ''' 1. The flags are set so the shared display tail in procfor_keyasci13 takes its found path
    ''' with no response.
    ''' </summary>
    Private Sub checkthe_commandtyped1()

        If his > 1 Then

            hisd = 1

            his1 = UBound(cmdhis)

        End If

        cmdfnd = True
        cmdstatus = True
        response = "nill"

    End Sub

End Class
