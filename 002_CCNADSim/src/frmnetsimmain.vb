Imports DordeRen
Imports System.Management
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Win32
Imports dllfornetdes

''' <summary>
''' Runs the main window of a network simulator suite. It shows a rotating showcase of images and
''' feature lines. It launches the console simulator, the GUI simulator, the network designer and
''' the essentials manual. It also opens help topics, checks for updates, and backs up or restores
''' lab progress. Two marker files under labs, netwdes.txt and netsimgui.txt, together with the
''' shared blnisfrunning flag, record which child tool is open: Load deletes stale markers, the
''' launch handlers read them before starting anything, and FormClosing refuses to close while any
''' is set. Backup dumps thirteen database tables through the shared connection con into one XML
''' file and copies per-lab config files, and restore replays them as row-by-row UPDATE statements.
''' </summary>
Public Class frmnetsimmain

    ''' <summary>
    ''' Status bar built in code rather than in the designer; it stays hidden until a menu item is
    ''' hovered, and mouse activity over the form hides it again.
    ''' </summary>
    Dim statusBar1 As New StatusBar
    Dim panel1 As New StatusBarPanel
    Dim panel2 As New StatusBarPanel
    ''' <summary>
    ''' Two five-line feature lists; index 0 of each is written to the labels at Load, and Timer2
    ''' appends indexes 1 to 4 one per tick.
    ''' </summary>
    Dim strmainfeatures(4), strmainfeatures1(4) As String
    Dim inttxtcnt As Integer
    ''' <summary>
    ''' Parallel to imagenames: entry i of both lists and button Btn(i+1) describe the same showcase
    ''' item, so the three must be kept in the same order.
    ''' </summary>
    Dim images As New List(Of Image)()
    Dim imagenames As New List(Of String)()
    ''' <summary>
    ''' Index of the image Timer1 shows on its next tick; it can equal images.Count after the last
    ''' image and is wrapped back to 0 on the following tick.
    ''' </summary>
    Dim intind As Integer
    ''' <summary>
    ''' Select command shared by every proctoadd_dataset call during backup; its CommandText is
    ''' overwritten for each table in turn.
    ''' </summary>
    Dim cmdsel As New OleDbCommand
    ''' <summary>
    ''' Collects one DataTable per backed-up table; procto_backuplabconf clears it after writing,
    ''' because a second backup would otherwise add tables with names already present.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Set only when the manifest download fails, so the update handlers can skip the "you have the
    ''' latest version" message in that case.
    ''' </summary>
    Dim blnupdatecheckfailed As Boolean

    Private Sub mnuabout_Click(sender As Object, e As EventArgs) Handles mnuabout.Click
        Dim objfrm As New frmabout
        objfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Me.Close raises FormClosing, which may still cancel the close if a child tool is open.
    ''' </summary>
    Private Sub mnuexit_Click(sender As Object, e As EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads both marker files and the global blnisfrunning flag to decide whether the whole
    ''' application may shut down or the close must be cancelled.
    ''' </summary>
    Private Sub frmnetsimmain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()
        Dim objfrm As Object

        Dim blncancel As Boolean = e.Cancel

        ' Settings are saved before the open-window check, so a close that is later cancelled
        ' still writes the current window position.
        saveform_settingstoregistry()

        from_exlabs = False

        ' Only a user-initiated close is guarded; closes for other reasons, such as a system
        ' shutdown, go through without the check.
        If e.CloseReason = CloseReason.UserClosing Then  'to check for user attempt to close the app

            ' All three conditions must be clear: no designer marker, no GUI marker and no other
            ' child window recorded in blnisfrunning.
            If blngot_ccp = False And blnisfrunning = False And blngot_netdes = False Then
                Try
                    ' The loop walks the OpenForms collection backwards because closing a form
                    ' removes it from the collection, which would shift the later indexes in a
                    ' forward loop.
                    For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                        objfrm = Application.OpenForms(i)
                        If objfrm.name = "frmlabs" Then
                            objfrm.close()
                        End If
                    Next
                Catch ex As Exception

                End Try

                blncancel = False
                strconsoleres1 = ""

                ' Application.Exit closes every remaining form and ends the message loop, not just
                ' this window.
                Application.Exit()
            Else
                ' TopMost is raised around the message box so the warning appears above the child
                ' windows that are blocking the close.
                Me.TopMost = True

                MsgBox("Close any other open windows before closing the main window")
                blncancel = True
                e.Cancel = blncancel
                Me.TopMost = False
            End If
        End If


    End Sub


    ''' <summary>
    ''' Reports whether the GUI simulator marker file exists; the file's presence alone is the flag
    ''' and its contents are never read.
    ''' </summary>
    Private Function check_ccpfileexists() As Boolean
        Dim blncnt As Boolean

        'check is there netsimgui file
        If File.Exists(App_path() & "\labs\netsimgui.txt") Then
            blncnt = True
        Else
            blncnt = False
        End If
        Return blncnt
    End Function
    ''' <summary>
    ''' Reports whether the network designer marker file exists; the file's presence alone is the
    ''' flag and its contents are never read.
    ''' </summary>
    Private Function check_netdesfileexists() As Boolean
        Dim blncnt As Boolean

        'check is there netdes file
        If File.Exists(App_path() & "\labs\netwdes.txt") Then
            blncnt = True
        Else
            blncnt = False
        End If
        Return blncnt
    End Function

    ''' <summary>
    ''' Creates the empty designer marker that the launch guards and FormClosing treat as "designer
    ''' is open"; an existing file is left as it is.
    ''' </summary>
    Private Sub create_netdesfile()
        Dim strfpath As String

        strfpath = App_path() & "\labs\netwdes.txt"
        Dim fs As FileStream = Nothing
        ' Ensure that the target does not exist.
        If Not File.Exists(strfpath) Then
            fs = File.Create(strfpath)
        End If
        If fs IsNot Nothing Then
            fs.Close()
        End If
    End Sub
    ''' <summary>
    ''' Creates the empty GUI simulator marker in the same way; an existing marker is left as it is.
    ''' </summary>
    Private Sub create_netsimguifile()
        Dim strfpath As String

        strfpath = App_path() & "\labs\netsimgui.txt"
        Dim fs As FileStream = Nothing
        ' Ensure that the target does not exist.
        If Not File.Exists(strfpath) Then
            fs = File.Create(strfpath)
        End If
        If fs IsNot Nothing Then
            fs.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reads the first row of tempnetdes for the two open-status flags. Whichever branch runs
    ''' below, both status columns are then written back as no. An empty table leaves both locals
    ''' False.
    ''' </summary>
    Private Sub condto_checkfornetdes()
        Dim cmdtempnetdes1 As OleDbCommand
        Dim dtrrtempnetdes1 As OleDbDataReader

        Dim blnisnetiopened, blnisccpopened As Boolean

        cmdtempnetdes1 = New OleDbCommand("select statusof_netdes,statusof_ccp from tempnetdes", con)
        dtrrtempnetdes1 = cmdtempnetdes1.ExecuteReader
        If dtrrtempnetdes1.HasRows Then
            dtrrtempnetdes1.Read()
            blnisnetiopened = dtrrtempnetdes1(0)
            blnisccpopened = dtrrtempnetdes1(1)
        End If
        dtrrtempnetdes1.Close()
        If blnisnetiopened = True Or blnisccpopened = True Then
            blnisnetiopened = False
            blnisccpopened = False

            cmdtempnetdes1 = New OleDbCommand("update tempnetdes set statusof_netdes= no ,statusof_ccp= no", con)
            cmdtempnetdes1.ExecuteNonQuery()
        Else
            blnisnetiopened = False
            blnisccpopened = False

            cmdtempnetdes1 = New OleDbCommand("update tempnetdes set statusof_netdes= no ,statusof_ccp= no", con)
            cmdtempnetdes1.ExecuteNonQuery()
        End If

    End Sub
    ''' <summary>
    ''' The GUI lab exercises item is added at runtime at position 2 of the simulator menu, wired by
    ''' AddressOf to mnuguilabex_Click, which is why that handler has no Handles clause.
    ''' </summary>
    Private Sub frmnetsimmain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mnusim.DropDownItems.Insert(2, New ToolStripMenuItem("GUI Lab Exercises", Nothing, AddressOf mnuguilabex_Click, "mnuguilabex"))

        ' Markers left behind by an earlier run are removed first, so the launch guards do not
        ' refuse to start a tool that is not actually open.
        checkfor_netdesandguifileexists()


        add_imgeto_picbox("netsimconsolesim.jpg")

        ' The saved size and position are restored before the status bar is added and the timers
        ' start, so the first layout uses them.
        proctorestore_formsettings()

        CreateMyStatusBar()
        statusBar1.Visible = False


        procload_images()
        procload_text()
        lblmainfeatures1.Text = "---> Lab exercises - currently 100+ labs are included for both Console and GUI based."
        lblrecentupdates1.Text = "---> Saving and reloading half compleated labs."


        inttxtcnt = 1
        Timer2.Interval = 6000 'for adding the next feature line every 6 seconds
        Timer2.Start()
    End Sub

    ''' <summary>
    ''' Loads one image from the application folder into PictureBox2. A missing or unreadable file
    ''' produces a message box instead of an exception.
    ''' </summary>
    Private Sub add_imgeto_picbox(strimgpath As String)

        Try

            Using stream = File.OpenRead(App_path() & "\" & strimgpath)
                ' An image made by Image.FromStream needs its stream to stay open, so it is copied
                ' into a new Bitmap and then disposed. This lets the Using block close the file
                ' without breaking the displayed image.
                Dim newImage = Image.FromStream(stream)
                PictureBox2.Image = New Bitmap(newImage)
                newImage.Dispose()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, , "Image missing error")
        End Try


    End Sub
    ''' <summary>
    ''' Deletes both marker files unconditionally at startup; a marker is only meaningful while this
    ''' process is running.
    ''' </summary>
    Private Sub checkfor_netdesandguifileexists()
        Dim strfpath As String


        'first check is there net designer file
        strfpath = App_path() & "\labs\netwdes.txt"
        If File.Exists(strfpath) Then
            File.Delete(strfpath)
        End If

        'then check is there netsimgui file
        strfpath = App_path() & "\labs\netsimgui.txt"
        If File.Exists(strfpath) Then
            File.Delete(strfpath)
        End If

    End Sub

    ''' <summary>
    ''' Fills images and imagenames in the same order (console, GUI, designer, notes), and that
    ''' order matches Btn1 to Btn4 and the cases in checkfor_buttoncolor. Bitmap.FromFile keeps each
    ''' file open while the image lives. A missing file raises out of Load, because there is no Try
    ''' here, unlike add_imgeto_picbox.
    ''' </summary>
    Private Sub procload_images()

        Dim strApplicationPath As String = Application.ExecutablePath


        strApplicationPath = App_path()

        images.Add(System.Drawing.Bitmap.FromFile(strApplicationPath & "/netsimconsolesim.jpg"))
        images.Add(System.Drawing.Bitmap.FromFile(strApplicationPath & "/netsimguibased.jpg"))

        images.Add(System.Drawing.Bitmap.FromFile(strApplicationPath & "/netsimnetwdes.jpg"))

        images.Add(System.Drawing.Bitmap.FromFile(strApplicationPath & "/netsimnetessmanual.jpg"))


        'add the names

        imagenames.Add("Network Simulator Console based")
        imagenames.Add("Network Simulator GUI based")
        imagenames.Add("Network Designer")
        imagenames.Add("Networking Essentials (Notes)")

        ' Timer1 starts only after both lists are filled, because its tick indexes into them.
        Timer1.Interval = 3800 'for changing the image every 3.8 seconds
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Element 4 of strmainfeatures is empty on purpose: Timer2_Tick skips empty entries for the
    ''' main label while still appending the matching update line.
    ''' </summary>
    Private Sub procload_text()
        strmainfeatures(0) = "Lab exercises - currently 100+ labs are included for both Console and GUI based."
        strmainfeatures(1) = "Configure routers,switches and workstations"
        strmainfeatures(2) = "Network designer provides drag and drop feature for inserting devices and connectors."
        strmainfeatures(3) = "Connectors available are Serial,Ethernet,Fastethernet,Gigabitethernet and Frame-relay"
        strmainfeatures(4) = ""

        strmainfeatures1(0) = "Saving and reloading half compleated labs."
        strmainfeatures1(1) = "Reseting individual and all labs to default."
        strmainfeatures1(2) = "Marking not attempted , not compleated and compleated labs in different color for easy identification."
        strmainfeatures1(3) = "Bookmarking individual labs."
        strmainfeatures1(4) = "Bookmaring all labs under selected section."
    End Sub

    ''' <summary>
    ''' Builds the status bar in code. panel1 is the bar's first panel and is switched to
    ''' owner-draw, so its text is painted by DrawCustomStatusBarPanel rather than by the control.
    ''' </summary>
    Private Sub CreateMyStatusBar()

        panel1.BorderStyle = StatusBarPanelBorderStyle.Sunken
        panel1.Text = "Ready..."
        ' Spring sizing lets the hover text panel take the free width of the bar.
        panel1.AutoSize = StatusBarPanelAutoSize.Spring

        panel2.BorderStyle = StatusBarPanelBorderStyle.Raised
        panel2.ToolTipText = "Started: " & System.DateTime.Now.ToShortTimeString()
        panel2.Text = System.DateTime.Today.ToLongDateString()
        panel2.AutoSize = StatusBarPanelAutoSize.Contents

        statusBar1.ShowPanels = True

        statusBar1.Panels.Add(panel1)

        statusBar1.Panels(0).Style = StatusBarPanelStyle.OwnerDraw

        statusBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)

        ' Owner-draw panels get no default painting, so this handler must stay attached or the
        ' panel text never appears.
        AddHandler statusBar1.DrawItem, AddressOf DrawCustomStatusBarPanel

        Me.Controls.Add(statusBar1)


    End Sub


    ''' <summary>
    ''' Paints an owner-drawn panel: fills its bounds pink, then draws the panel's text vertically
    ''' centred and left aligned, using the bar's 10-point font set in CreateMyStatusBar.
    ''' </summary>
    Private Sub DrawCustomStatusBarPanel(ByVal sender As Object, ByVal e As StatusBarDrawItemEventArgs)

        e.Graphics.FillRectangle(Brushes.Pink, e.Bounds)

        Dim sf As New StringFormat

        sf.LineAlignment = StringAlignment.Center

        sf.Alignment = StringAlignment.Near

        e.Graphics.DrawString(e.Panel.Text, statusBar1.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), sf)


    End Sub

    ''' <summary>
    ''' Reads the bounds saved by saveform_settingstoregistry. Max "2" maximizes the window; "1" or
    ''' an empty value (first run) keeps the designer defaults. Any other value, which saveform
    ''' writes as "0", applies Left, Top, Width and Height, provided at least one of them was saved.
    ''' </summary>
    Private Sub proctorestore_formsettings()
        Dim strleft, strtop, strwidth, strheight, strform_max As String

        strleft = GetSetting("CCNADSim", "frmnetsimmain", "Left", "")
        strtop = GetSetting("CCNADSim", "frmnetsimmain", "Top", "")
        strwidth = GetSetting("CCNADSim", "frmnetsimmain", "Width", "")
        strheight = GetSetting("CCNADSim", "frmnetsimmain", "Height", "")
        strform_max = GetSetting("CCNADSim", "frmnetsimmain", "Max", "")

        If strform_max <> "" Then
            ' The registry strings are compared with numbers through VB's implicit conversion, so
            ' the text "2" equals 2.
            If strform_max = 2 Then
                Me.WindowState = FormWindowState.Maximized
            ElseIf strform_max <> 1 Then
                If strleft = "" And strtop = "" And strwidth = "" And strheight = "" Then

                Else
                    ' Each string is converted implicitly to an Integer on assignment; saveform
                    ' writes all four bounds together with Max 0, so they are normally present as
                    ' a set.
                    Me.Left = strleft
                    Me.Top = strtop
                    Me.Width = strwidth
                    Me.Height = strheight
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' A maximized window stores only Max=2 and keeps the earlier bounds, so a later restore of a
    ''' normal window reuses them. A minimized window writes nothing, which leaves the previous
    ''' settings in place.
    ''' </summary>
    Private Sub saveform_settingstoregistry()
        If Me.WindowState = FormWindowState.Maximized Then
            SaveSetting("CCNADSim", "frmnetsimmain", "Max", 2)

        ElseIf Me.WindowState = FormWindowState.Normal Then
            SaveSetting("CCNADSim", "frmnetsimmain", "Left", Me.Left)
            SaveSetting("CCNADSim", "frmnetsimmain", "Top", Me.Top)
            SaveSetting("CCNADSim", "frmnetsimmain", "Width", Me.Width)
            SaveSetting("CCNADSim", "frmnetsimmain", "Height", Me.Height)
            SaveSetting("CCNADSim", "frmnetsimmain", "Max", 0)
        End If

    End Sub


    ''' <summary>
    ''' Opens the table of contents of the compiled help file certsimhelp1.chm, which lives in the
    ''' application directory.
    ''' </summary>
    Private Sub mnucont_Click(sender As Object, e As EventArgs) Handles mnucont.Click
        Dim strFullyQualifiedPath, strfname As String
        Dim strHelpFilePath As String

        strFullyQualifiedPath = My.Application.Info.DirectoryPath
        strfname = "certsimhelp1.chm"

        strHelpFilePath = strFullyQualifiedPath & "\" & strfname

        Help.ShowHelp(Me.ParentForm, strHelpFilePath, HelpNavigator.TableOfContents)

    End Sub


    ''' <summary>
    ''' Opens the disclaimer topic inside the same help file.
    ''' </summary>
    Private Sub mnudiscl_Click(sender As Object, e As EventArgs) Handles mnudiscl.Click
        Dim strFullyQualifiedPath, strfname As String
        Dim strHelpFilePath As String

        strFullyQualifiedPath = My.Application.Info.DirectoryPath
        strfname = "certsimhelp1.chm"

        strHelpFilePath = strFullyQualifiedPath & "\" & strfname

        Help.ShowHelp(Me.ParentForm, strHelpFilePath, HelpNavigator.Topic, "disclaimer.html")

    End Sub

    ''' <summary>
    ''' Opens the registration topic inside the same help file.
    ''' </summary>
    Private Sub mnureg_Click(sender As Object, e As EventArgs) Handles mnureg.Click
        Dim strFullyQualifiedPath, strfname As String
        Dim strHelpFilePath As String

        strFullyQualifiedPath = My.Application.Info.DirectoryPath
        strfname = "certsimhelp1.chm"

        strHelpFilePath = strFullyQualifiedPath & "\" & strfname

        Help.ShowHelp(Me.ParentForm, strHelpFilePath, HelpNavigator.Topic, "register.html")

    End Sub

    ''' <summary>
    ''' Guard for launching the console simulator. A message appears only when exactly one marker
    ''' exists; after that, any other open child recorded in blnisfrunning also blocks the launch.
    ''' </summary>
    Private Sub mnunetsim_Click(sender As Object, e As EventArgs) Handles mnunetsim.Click

        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_netdes = True And blngot_ccp = False Then
            MsgBox("Network designer is opened")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = True Then
            MsgBox("GNC is opened")
            Exit Sub
        End If

        If blnisfrunning = True Then
            MsgBox("Close any other open windows to run the simulator or Already opened")
            Exit Sub
        End If

        ' The string passed here picks which window checkforadobereader_toopenthemanual opens once
        ' the reader check passes.
        checkforadobereader_toopenthemanual("labexconsole")

    End Sub

    ''' <summary>
    ''' Guard for the essentials manual. Each of the three conditions is tested separately, so any
    ''' open tool blocks the launch, whatever the state of the others.
    ''' </summary>
    Private Sub mnunetess_Click(sender As Object, e As EventArgs) Handles mnunetess.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_ccp = True Then
            MsgBox("GNC is opened , close it to open the manual")
            Exit Sub
        End If

        If blngot_netdes = True Then
            MsgBox("Network designer is opened , Close it to run manual")
            Exit Sub
        End If

        If blnisfrunning = True Then
            MsgBox("Already opened or close any other open windows to run the manual")
            Exit Sub
        End If

        checkforadobereader_toopenthemanual("netess")

    End Sub

    ''' <summary>
    ''' First checks HKLM Software for the reader's product key; any version subkey that has an
    ''' InstallPath subkey counts as installed. If not found, checkforadobereader tries a second
    ''' product key. If neither is found, the user is offered an install page and nothing launches.
    ''' Otherwise strfname picks the window: "netess" opens frmnetworkess, "labexconsole" opens
    ''' frmroutsim, and "labexgui" creates the GUI marker and starts CalranexCP. Any other string
    ''' opens nothing.
    ''' </summary>
    Private Sub checkforadobereader_toopenthemanual(strfname As String)
        Dim key As RegistryKey
        Dim key1 As RegistryKey
        Dim key2 As RegistryKey
        Dim appPath As String
        Dim blnadobereaderinstalled As Boolean

        blnadobereaderinstalled = False
        ' OpenSubKey returns Nothing for a missing key, which the checks below rely on. Only the
        ' vendor key is tested, though; the "Software" key itself is assumed to exist.
        key1 = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Adobe")

        If Not (key1 Is Nothing) Then
            key2 = key1.OpenSubKey("Acrobat Reader")
            If Not (key2 Is Nothing) Then
                ' The loop does not stop at the first match, so several installed versions all set
                ' the flag; only whether any InstallPath key exists matters.
                For Each subkey As String In key2.GetSubKeyNames()
                    key = key2.OpenSubKey(subkey + "\InstallPath", False)
                    If Not (key Is Nothing) Then
                        ' Retrieve value from subkey
                        appPath = key.GetValue("")

                        blnadobereaderinstalled = True
                        key.Close()
                    End If
                Next
                key2.Close()
                key1.Close()
            Else
                blnadobereaderinstalled = False
            End If
        Else
            blnadobereaderinstalled = False
        End If

        ' The same launch dispatch appears again in the fallback branch below; a change to one
        ' copy must be mirrored in the other.
        If blnadobereaderinstalled = True Then
            If strfname = "netess" Then
                Dim widNwdes As New frmnetworkess()
                widNwdes.Show()
                ' The form windows mark themselves through the shared blnisfrunning flag, while
                ' the GUI simulator below is tracked by its marker file instead.
                blnisfrunning = True
            ElseIf strfname = "labexconsole" Then
                Dim widNwdes As New frmroutsim()
                widNwdes.Show()
                blnisfrunning = True
            ElseIf strfname = "labexgui" Then
                ' The marker is created before the GUI simulator starts, so a second launch
                ' attempt made while it runs is refused by the guards.
                create_netsimguifile()
                Me.Cursor = Cursors.WaitCursor

                Dim objguinetsim As New CalranexCP
                ' CalranexCP receives two locations: the application directory and a
                ' netsimwdesforccna folder under the common application data folder.
                objguinetsim.getdatabase_path = (My.Application.Info.DirectoryPath)
                objguinetsim.getdatabase_path1 = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna"
                objguinetsim.callingmainform()

                Me.Cursor = Cursors.Default
            End If
        Else

            ' Reached only when the first product key was not found; the second key is checked
            ' before the user is told nothing is installed.
            If Not checkforadobereader() Then
                MsgBox("Acrobat Reader is not installed")
                If MsgBox("Do you want to install?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Shell hands the URL to explorer.exe, which opens it in the default browser;
                    ' the method then exits without launching anything.
                    Shell("explorer.exe http://get.adobe.com/reader/", AppWinStyle.NormalFocus)
                End If
                Exit Sub
            Else
                If strfname = "netess" Then
                    Dim widNwdes As New frmnetworkess()
                    widNwdes.Show()
                    blnisfrunning = True
                ElseIf strfname = "labexconsole" Then
                    Dim widNwdes As New frmroutsim()
                    widNwdes.Show()
                    blnisfrunning = True
                ElseIf strfname = "labexgui" Then
                    create_netsimguifile()
                    Me.Cursor = Cursors.WaitCursor

                    Dim objguinetsim As New CalranexCP
                    objguinetsim.getdatabase_path = (My.Application.Info.DirectoryPath)
                    objguinetsim.getdatabase_path1 = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna"
                    objguinetsim.callingmainform()

                    Me.Cursor = Cursors.Default
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same scan as the first half of checkforadobereader_toopenthemanual, but under the other
    ''' product key. It returns True when any version subkey has an InstallPath subkey.
    ''' </summary>
    Private Function checkforadobereader() As Boolean
        Dim key As RegistryKey
        Dim appPath As String

        Dim key1 As RegistryKey
        Dim key2 As RegistryKey
        Dim blnadobereaderinstalled As Boolean

        blnadobereaderinstalled = False
        Dim blnisinstalled As Boolean = False


        key1 = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Adobe")

        If Not (key1 Is Nothing) Then
            key2 = key1.OpenSubKey("Adobe Acrobat")
            If Not (key2 Is Nothing) Then
                For Each subkey As String In key2.GetSubKeyNames()
                    key = key2.OpenSubKey(subkey + "\InstallPath", False)
                    If Not (key Is Nothing) Then
                        ' Retrieve value from subkey
                        appPath = key.GetValue("")

                        blnisinstalled = True
                        key.Close()
                    End If
                Next
                key2.Close()
                key1.Close()
            Else
                blnisinstalled = False
            End If
        Else
            blnisinstalled = False
        End If

        If blnisinstalled = True Then
            Return True

        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' Guard for the network designer. Each branch needs its whole three-way combination to match,
    ''' and any combination not listed falls through to the launch. On launch, the marker file is
    ''' created before clsnetdes is started with the application path.
    ''' </summary>
    Private Sub mnunetdes_Click(sender As Object, e As EventArgs) Handles mnunetdes.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_netdes = False And blngot_ccp = True And blnisfrunning = False Then
            MsgBox("GNC is opened, close it to run network designer")
            Exit Sub
        ElseIf blngot_netdes = True And blngot_ccp = False And blnisfrunning = False Then
            MsgBox("Network designer is already opened")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = False And blnisfrunning = True Then
            MsgBox("Close any other open windows to run network designer")
            Exit Sub
        End If

        create_netdesfile()

        Dim objdes As New clsnetdes
        objdes.getdatabase_path = (App_path())
        objdes.callingmainform()


    End Sub


    ''' <summary>
    ''' Any click or mouse movement on the form itself hides the hover help bar that the menu
    ''' MouseHover handlers show.
    ''' </summary>
    Private Sub frmnetsimmain_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        statusBar1.Visible = False
    End Sub

    Private Sub frmnetsimmain_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        statusBar1.Visible = False
    End Sub

    Private Sub mnuhelp_MouseHover(sender As Object, e As EventArgs) Handles mnuhelp.MouseHover
        statusBar1.Visible = False
    End Sub

    Private Sub mnumanual_MouseHover(sender As Object, e As EventArgs) Handles mnumanual.MouseHover
        statusBar1.Visible = False
    End Sub

    Private Sub mnunetworkdes_MouseHover(sender As Object, e As EventArgs) Handles mnunetworkdes.MouseHover
        statusBar1.Visible = False
    End Sub

    Private Sub mnusim_MouseHover(sender As Object, e As EventArgs) Handles mnusim.MouseHover
        statusBar1.Visible = False
    End Sub

    Private Sub mnunetsim_MouseHover(sender As Object, e As EventArgs) Handles mnunetsim.MouseHover
        ' Hover handlers come in two kinds: entries for top-level menus only hide the bar, while
        ' entries for actionable items show it and put a one-line description into panel1.
        statusBar1.Visible = True
        panel1.Text = "Opens a Network Simulator window, which may consist of a network of routers and switches. Several labs are also available."
    End Sub

    Private Sub mnunetdes_MouseHover(sender As Object, e As EventArgs) Handles mnunetdes.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Opens Network Designer window wherein you can design your own network consisting of routers,switches, and work stations."
    End Sub

    Private Sub mnunetess_MouseHover(sender As Object, e As EventArgs) Handles mnunetess.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Opens networking essentials manual. It consists of important information useful for beginners."
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it only runs if it is attached somewhere else; the GUI lab menu
    ''' item created in Load is wired only for Click.
    ''' </summary>
    Private Sub mnulabex_MouseHover(sender As Object, e As EventArgs)
        statusBar1.Visible = True
        panel1.Text = "Opens Lab Manual. You will find several pre-defined labs for hands-on practice."
    End Sub

    Private Sub mnucont_MouseHover(sender As Object, e As EventArgs) Handles mnucont.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Contents"
    End Sub

    Private Sub mnudiscl_MouseHover(sender As Object, e As EventArgs) Handles mnudiscl.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Disclaimer"

    End Sub
    Private Sub mnureg_MouseHover(sender As Object, e As EventArgs) Handles mnureg.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Register"
    End Sub

    Private Sub mnuabout_MouseHover(sender As Object, e As EventArgs) Handles mnuabout.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Displays the about window"
    End Sub

    Private Sub mnuexit_MouseHover(sender As Object, e As EventArgs) Handles mnuexit.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Exits the application"

    End Sub

    ''' <summary>
    ''' Guard for the GUI simulator, with the same three exact-combination branches as the designer
    ''' guard. The launch itself goes through the reader check with "labexgui".
    ''' </summary>
    Private Sub mnunetsimgui_Click(sender As Object, e As EventArgs) Handles mnunetsimgui.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_netdes = True And blngot_ccp = False And blnisfrunning = False Then
            MsgBox("Network designer is opened ,close it to run GNC")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = True And blnisfrunning = False Then
            MsgBox("GNC is already opened")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = False And blnisfrunning = True Then
            MsgBox("Close any other open windows to run the simulator or Already opened")
            Exit Sub
        End If

        ' These assignments change only the two locals and have no effect outside this handler.
        blngot_netdes = False
        blngot_ccp = True
        checkforadobereader_toopenthemanual("labexgui")
    End Sub

    Private Sub mnunetsimgui_MouseHover(sender As Object, e As EventArgs) Handles mnunetsimgui.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Opens a Network Simulator with GUI, which may consist of a network of routers and switches. Several labs are also available."
    End Sub

    ''' <summary>
    ''' Unlike the other launch guards, this one reads the open-status flags from the tempnetdes
    ''' table rather than from the marker files. An empty table leaves both flags False, and
    ''' blnisfrunning is not consulted here.
    ''' </summary>
    Private Sub mnuguilabex_Click(sender As Object, e As EventArgs)
        Dim cmdtempnetdes As OleDbCommand
        Dim dtrrtempnetdes As OleDbDataReader
        Dim blnisccpopened, blnisnetdesopen As Boolean

        cmdtempnetdes = New OleDbCommand("select statusof_ccp,statusof_netdes from tempnetdes", con)
        dtrrtempnetdes = cmdtempnetdes.ExecuteReader
        If dtrrtempnetdes.HasRows Then
            dtrrtempnetdes.Read()
            ' The column order in this select is statusof_ccp first, the reverse of
            ' condto_checkfornetdes, so index 0 here is the GUI flag.
            blnisccpopened = dtrrtempnetdes(0)
            blnisnetdesopen = dtrrtempnetdes(1)
        End If
        dtrrtempnetdes.Close()

        If blnisccpopened = True Then
            MsgBox("GNC is opened , close it to open the manual")
            Exit Sub
        End If

        If blnisnetdesopen = True Then
            MsgBox("Network designer is opened , Close it to run manual")
            Exit Sub
        End If

        checkforadobereader_toopenthemanual("labexgui")
    End Sub

    ''' <summary>
    ''' Shows image intind, colours its button, then advances the index. For example, with four
    ''' images and intind 3, it shows the fourth image, turns Btn4 green and sets intind to 4; the
    ''' next tick wraps it to 0 and shows the first image.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If images.Count > 0 Then
            If intind >= images.Count Then
                intind = 0
            End If


            PictureBox2.Image = images(intind)
            lbltemptext.Text = imagenames(intind)
            ' checkfor_buttoncolor runs before the increment, so the green button matches the
            ' image just displayed.
            checkfor_buttoncolor()

            intind += 1
        End If
    End Sub
    ''' <summary>
    ''' Turns the button for index intind green and the other three white. For values 4 and above no
    ''' branch matches, and the colours are left as they were.
    ''' </summary>
    Private Sub checkfor_buttoncolor()
        If intind = 0 Then
            Btn1.BackColor = Color.Green
            Btn2.BackColor = Color.White
            Btn3.BackColor = Color.White
            Btn4.BackColor = Color.White
        ElseIf intind = 1 Then
            Btn1.BackColor = Color.White
            Btn2.BackColor = Color.Green
            Btn3.BackColor = Color.White
            Btn4.BackColor = Color.White
        ElseIf intind = 2 Then
            Btn1.BackColor = Color.White
            Btn2.BackColor = Color.White
            Btn3.BackColor = Color.Green
            Btn4.BackColor = Color.White
        ElseIf intind = 3 Then
            Btn1.BackColor = Color.White
            Btn2.BackColor = Color.White
            Btn3.BackColor = Color.White
            Btn4.BackColor = Color.Green
        End If
    End Sub
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If inttxtcnt >= 5 Then
            Timer2.Enabled = False
            Exit Sub

        Else
            If strmainfeatures(inttxtcnt) = "" Then
                lblmainfeatures1.Text = lblmainfeatures1.Text
            Else
                lblmainfeatures1.Text = lblmainfeatures1.Text & vbCrLf & "---> " & strmainfeatures(inttxtcnt)
            End If

            lblrecentupdates1.Text = lblrecentupdates1.Text & vbCrLf & "---> " & strmainfeatures1(inttxtcnt)
        End If
        inttxtcnt += 1
    End Sub

    ''' <summary>
    ''' Toggles the slideshow. While it is running, a click stops Timer1 and pins the first image
    ''' with Btn1 green. While it is stopped, a click restarts it and recolours from intind, which
    ''' already points one past the image last shown by a tick. Btn2 to Btn4 follow the same pattern
    ''' for indexes 1 to 3.
    ''' </summary>
    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click

        If Timer1.Enabled = True Then
            Timer1.Enabled = False
            ' Indexes 0 to 3 are fixed here, so images must hold at least four entries, which
            ' procload_images guarantees.
            PictureBox2.Image = images(0)
            lbltemptext.Text = imagenames(0)

            Btn1.BackColor = Color.Green
            Btn2.BackColor = Color.White
            Btn3.BackColor = Color.White
            Btn4.BackColor = Color.White
        ElseIf Timer1.Enabled = False Then
            Timer1.Enabled = True
            Btn1.BackColor = Color.White
            checkfor_buttoncolor()
        End If

    End Sub

    Private Sub Btn2_Click(sender As Object, e As EventArgs) Handles Btn2.Click
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
            PictureBox2.Image = images(1)
            lbltemptext.Text = imagenames(1)

            Btn1.BackColor = Color.White
            Btn2.BackColor = Color.Green
            Btn3.BackColor = Color.White
            Btn4.BackColor = Color.White
        ElseIf Timer1.Enabled = False Then
            Timer1.Enabled = True
            Btn2.BackColor = Color.White
            checkfor_buttoncolor()
        End If
    End Sub

    Private Sub Btn3_Click(sender As Object, e As EventArgs) Handles Btn3.Click
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
            PictureBox2.Image = images(2)
            lbltemptext.Text = imagenames(2)

            Btn1.BackColor = Color.White
            Btn2.BackColor = Color.White
            Btn3.BackColor = Color.Green
            Btn4.BackColor = Color.White
        ElseIf Timer1.Enabled = False Then
            Timer1.Enabled = True
            Btn3.BackColor = Color.White
            checkfor_buttoncolor()
        End If
    End Sub

    Private Sub Btn4_Click(sender As Object, e As EventArgs) Handles Btn4.Click
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
            PictureBox2.Image = images(3)
            lbltemptext.Text = imagenames(3)

            Btn1.BackColor = Color.White
            Btn2.BackColor = Color.White
            Btn3.BackColor = Color.White
            Btn4.BackColor = Color.Green
        ElseIf Timer1.Enabled = False Then
            Timer1.Enabled = True
            Btn4.BackColor = Color.White
            checkfor_buttoncolor()
        End If
    End Sub

    ''' <summary>
    ''' The popup appears in the button's coordinate space, offset by the button's own Left plus
    ''' 150. For example, a button at Left 20 places the menu at x 170, 10 pixels down from the
    ''' button's top.
    ''' </summary>
    Private Sub buthelp_Click(sender As Object, e As EventArgs) Handles buthelp.Click

        Dim HPoint As New Point
        HPoint.X = buthelp.Left + 150
        HPoint.Y = 10

        popupmenu.Show(buthelp, HPoint)

    End Sub

    ''' <summary>
    ''' Duplicate of mnucont_Click for the popup help menu: it opens the help file's table of
    ''' contents.
    ''' </summary>
    Private Sub mnucontents_Click(sender As Object, e As EventArgs) Handles mnucontents.Click
        Dim strFullyQualifiedPath, strfname As String
        Dim strHelpFilePath As String

        strFullyQualifiedPath = My.Application.Info.DirectoryPath
        strfname = "certsimhelp1.chm"

        strHelpFilePath = strFullyQualifiedPath & "\" & strfname

        Help.ShowHelp(Me.ParentForm, strHelpFilePath, HelpNavigator.TableOfContents)

    End Sub


    ''' <summary>
    ''' Duplicate of mnudiscl_Click for the popup menu.
    ''' </summary>
    Private Sub mnudisclaimer_Click(sender As Object, e As EventArgs) Handles mnudisclaimer.Click
        Dim strFullyQualifiedPath, strfname As String
        Dim strHelpFilePath As String

        strFullyQualifiedPath = My.Application.Info.DirectoryPath
        strfname = "certsimhelp1.chm"

        strHelpFilePath = strFullyQualifiedPath & "\" & strfname

        Help.ShowHelp(Me.ParentForm, strHelpFilePath, HelpNavigator.Topic, "disclaimer.html")

    End Sub

    ''' <summary>
    ''' Duplicate of mnureg_Click for the popup menu.
    ''' </summary>
    Private Sub mnuregister_Click(sender As Object, e As EventArgs) Handles mnuregister.Click
        Dim strFullyQualifiedPath, strfname As String
        Dim strHelpFilePath As String

        strFullyQualifiedPath = My.Application.Info.DirectoryPath
        strfname = "certsimhelp1.chm"

        strHelpFilePath = strFullyQualifiedPath & "\" & strfname

        Help.ShowHelp(Me.ParentForm, strHelpFilePath, HelpNavigator.Topic, "register.html")

    End Sub

    Private Sub mnuabt_Click(sender As Object, e As EventArgs) Handles mnuabt.Click
        Dim objfrm As New frmabout
        objfrm.ShowDialog()
    End Sub

    Private Sub butexit_Click(sender As Object, e As EventArgs) Handles butexit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Same guard and launch as mnunetess_Click, for the on-form button.
    ''' </summary>
    Private Sub butnetworkess_Click(sender As Object, e As EventArgs) Handles butnetworkess.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_ccp = True Then
            MsgBox("GNC is opened , close it to open the manual")
            Exit Sub
        End If

        If blngot_netdes = True Then
            MsgBox("Network designer is opened , Close it to run manual")
            Exit Sub
        End If

        If blnisfrunning = True Then
            MsgBox("Already opened or close any other open windows to run the manual")
            Exit Sub
        End If

        checkforadobereader_toopenthemanual("netess")

    End Sub

    ''' <summary>
    ''' Same guard and launch as mnunetdes_Click, for the on-form button.
    ''' </summary>
    Private Sub butnetworkdes_Click(sender As Object, e As EventArgs) Handles butnetworkdes.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_netdes = False And blngot_ccp = True And blnisfrunning = False Then
            MsgBox("GNC is opened, close it to run network designer")
            Exit Sub
        ElseIf blngot_netdes = True And blngot_ccp = False And blnisfrunning = False Then
            MsgBox("Network designer is already opened")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = False And blnisfrunning = True Then
            MsgBox("Close any other open windows to run network designer")
            Exit Sub
        End If

        create_netdesfile()

        Dim objdes As New clsnetdes
        objdes.getdatabase_path = App_path()
        objdes.callingmainform()

    End Sub

    ''' <summary>
    ''' Same guard and launch as mnunetsim_Click, for the on-form button.
    ''' </summary>
    Private Sub butopennetsimconsole_Click(sender As Object, e As EventArgs) Handles butopennetsimconsole.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_netdes = True And blngot_ccp = False Then
            MsgBox("Network designer is opened")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = True Then
            MsgBox("GNC is opened")
            Exit Sub
        End If

        If blnisfrunning = True Then
            MsgBox("Close any other open windows to run the simulator or Already opened")
            Exit Sub
        End If

        checkforadobereader_toopenthemanual("labexconsole")

    End Sub

    ''' <summary>
    ''' Same guard and launch as mnunetsimgui_Click, for the on-form button.
    ''' </summary>
    Private Sub butopennetsimgui_Click(sender As Object, e As EventArgs) Handles butopennetsimgui.Click
        Dim blngot_netdes As Boolean = check_netdesfileexists()
        Dim blngot_ccp As Boolean = check_ccpfileexists()

        If blngot_netdes = True And blngot_ccp = False And blnisfrunning = False Then
            MsgBox("Network designer is opened ,close it to run GNC")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = True And blnisfrunning = False Then
            MsgBox("GNC is already opened")
            Exit Sub
        ElseIf blngot_netdes = False And blngot_ccp = False And blnisfrunning = True Then
            MsgBox("Close any other open windows to run the simulator or Already opened")
            Exit Sub
        End If

        blngot_netdes = False
        blngot_ccp = True
        checkforadobereader_toopenthemanual("labexgui")
    End Sub

    ''' <summary>
    ''' Runs the manifest check. If a newer version exists and the user agrees, frmdownload fetches
    ''' DwLink; then the form is hidden and, unless the download was cancelled, the file at
    ''' DownloadedFileLink is started and the process ends. When the check fails,
    ''' blnupdatecheckfailed suppresses the "latest version" message, because GetFile has already
    ''' reported the error.
    ''' </summary>
    Private Sub mnucheckforupdates_Click(sender As Object, e As EventArgs) Handles mnucheckforupdates.Click


        If CheckExamEngineUpdates() Then
            If MsgBox("New version of Network Simulator with Designer for CCNA is available.Do you want to update now?", MsgBoxStyle.YesNo, "Updates Available") = MsgBoxResult.Yes Then
                ' DwLink is the shared download link that CheckExamEngineUpdates filled from the
                ' manifest's fifth child node.
                frmdownload.url = Trim(DwLink)

                frmdownload.ShowDialog()
                ' The hide happens only after the modal download dialog returns, and a cancelled
                ' download brings the window back.
                Me.Hide()

                If frmdownload.DwCancel = True Then
                    MsgBox("Download cancelled by user", MsgBoxStyle.Information, "Download Updates Cancelled")
                    Me.Show()
                Else
                    'the download is complete, now start the downloaded installer

                    MsgBox("Closing the Network Simulator with Designer for CCNA for updation" & DownloadedFileLink, MsgBoxStyle.Information, "Closing Application")
                    ' The End statement that follows stops the process at once without raising
                    ' FormClosing, so saveform_settingstoregistry does not run on this path.
                    System.Diagnostics.Process.Start(Trim(DownloadedFileLink))

                    End

                End If
            End If

        ElseIf Not blnupdatecheckfailed Then
            MsgBox("You have latest Network Simulator with Designer for CCNA", MsgBoxStyle.Information, "Check For Updates")
        End If
    End Sub

    ''' <summary>
    ''' Starts the program at ProcessPath. Close only frees this Process object; the started program
    ''' keeps running, and this method returns at once. Any failure to start is reduced to a generic
    ''' message box.
    ''' </summary>
    Private Sub ShellandWait(ByVal ProcessPath As String)
        'runs a program
        Try
            Dim P As New Process
            P.StartInfo.FileName = ProcessPath
            P.Start()
            P.Close()
        Catch
            MessageBox.Show("Could not start process ", "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the manifest from My.Settings.UpdateUrl to netsims.xml in the application folder,
    ''' looks for the productinfo node whose first child matches the product key, and compares its
    ''' version with the running assembly's version. Returns True only when the manifest's first
    ''' three version parts are greater. If the network is unavailable it returns False without
    ''' setting blnupdatecheckfailed, so callers then report that the version is current.
    ''' </summary>
    Private Function CheckExamEngineUpdates() As Boolean
        Dim src(), cntsrc() As String
        Dim strversionfile As String

        Dim strpath1 As String

        blnupdatecheckfailed = False
        strpath1 = App_path() & "\netsims.xml"

        ' Any earlier manifest is deleted first; GetFile opens with OpenOrCreate, which would
        ' otherwise leave old bytes after a shorter new file.
        If System.IO.File.Exists(strpath1) Then
            System.IO.File.Delete(strpath1)
        End If

        Dim aPath As String = My.Settings.UpdateUrl
        Dim bPath As String = ""
        Dim currentversion As String = My.Application.Info.Version.ToString

        Try
            If My.Computer.Network.IsAvailable Then

                If GetFile(aPath, strpath1) Then

                    Dim doc As New Xml.XmlDocument()
                    ' With XmlResolver set to Nothing, the document resolves no external DTDs or
                    ' entities while loading.
                    doc.XmlResolver = Nothing

                    doc.Load(strpath1)

                    Dim nodes As Xml.XmlNodeList = doc.SelectNodes("product/productinfo")

                    For Each n As Xml.XmlNode In nodes

                        ' Child positions are fixed: 0 is the product key, 1 the version, 3 goes
                        ' to strversionfile and 4 is the download link. Nodes with fewer children
                        ' make Item return Nothing, and reading its InnerText throws into the
                        ' Catch below.
                        If n.ChildNodes().Item(0).InnerText = "CCNADNetSim" Then

                            bPath = n.ChildNodes().Item(1).InnerText

                            strversionfile = n.ChildNodes.Item(3).InnerText
                            DwLink = n.ChildNodes.Item(4).InnerText
                            Exit For
                        End If

                    Next

                    If System.IO.File.Exists(strpath1) Then
                        System.IO.File.Delete(strpath1)
                    End If

                Else
                    blnupdatecheckfailed = True
                    Return False
                End If

                Dim oldversion, strcur As String
                oldversion = ""
                src = Split(Trim(bPath), ".")
                cntsrc = Split(Trim(currentversion), ".")

                strcur = Trim(src(0)) & "." & Trim(src(1)) & "." & Trim(src(2))
                oldversion = Trim(cntsrc(0)) & "." & Trim(cntsrc(1)) & "." & Trim(cntsrc(2))

                If New Version(strcur) > New Version(oldversion) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads the resource at filename into newFile and returns True on success. Any exception
    ''' is shown in a message box and gives False. The Finally block closes whatever was opened, so
    ''' closing a stream again after the normal path is harmless.
    ''' </summary>
    Private Function GetFile(ByVal filename As String, ByVal newFile As String) As Boolean
        ' given a uri, downloades file to new path
        ' returns true on success 
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
        Dim request As System.Net.HttpWebRequest
        Dim response As System.Net.HttpWebResponse = Nothing
        Dim reader As System.IO.Stream = Nothing
        Dim file As System.IO.FileStream = Nothing
        ' The buffer holds 1,000,001 bytes, and reading stops when it is full, so anything past
        ' that size is not written to the file.
        Dim buffer(1000000) As Byte
        Dim bytesRead As Integer
        Dim totalBytesRead As Integer
        Dim bytesLeft As Integer

        'try downloading it 

        request = System.Net.WebRequest.Create(filename)
        Try
            ' Get Response
            response = DirectCast(request.GetResponse(), System.Net.HttpWebResponse)
            reader = response.GetResponseStream()

            bytesLeft = buffer.Length
            totalBytesRead = 0

            ' Read from response
            Do While bytesLeft > 0
                ' Read may return fewer bytes than requested, so the loop keeps reading at the
                ' running offset until the stream reports 0 bytes or the buffer is full.
                bytesRead = reader.Read(buffer, totalBytesRead, bytesLeft)
                If bytesRead = 0 Then Exit Do
                totalBytesRead += bytesRead
                bytesLeft -= bytesRead
            Loop

            ' Create file and write to it
            file = New System.IO.FileStream(newFile, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            file.Write(buffer, 0, totalBytesRead)

            ' Clean up
            reader.Close()
            file.Close()

            ' it worked!
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, , "Check For Updates")
            Return False
        Finally
            If file IsNot Nothing Then file.Close()
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try

    End Function

    Private Sub mnubackuplabconf_Click(sender As Object, e As EventArgs) Handles mnubackuplabconf.Click
        procto_backuplabconf()
    End Sub

    Private Sub mnurestorelabconf_Click(sender As Object, e As EventArgs) Handles mnurestorelabconf.Click
        procto_restorebackup()

    End Sub

    ''' <summary>
    ''' Copies thirteen lab tables into ds, writes them to backup.xml under the common application
    ''' data backup folder, clears ds, then copies the non-XML config files. There is no Try, so any
    ''' database or file error propagates to the click handler with the wait cursor still set.
    ''' </summary>
    Private Sub procto_backuplabconf()
        Me.Cursor = Cursors.WaitCursor

        ' con is the shared open connection; every select issued by proctoadd_dataset runs through
        ' it.
        cmdsel.Connection = con


        'adding Lab_Exercises dataset
        proctoadd_dataset("Lab_Exercises")

        'adding Lab_Answers dataset
        proctoadd_dataset("Lab_Answers")

        'adding LabConsole_Answers dataset
        proctoadd_dataset("LabConsole_Answers")

        'adding Lab_GUIExercises dataset
        proctoadd_dataset("Lab_GUIExercises")


        'adding Lab_GUIAnswers dataset
        proctoadd_dataset("Lab_GUIAnswers")


        'adding LabGUI_CorAnswers dataset
        proctoadd_dataset("LabGUI_CorAnswers")


        'adding Lab_DemoExercises dataset
        proctoadd_dataset("Lab_DemoExercises")

        'adding Lab_DemoAnswers dataset
        proctoadd_dataset("Lab_DemoAnswers")

        'adding LabDemoConsole_Answers dataset
        proctoadd_dataset("LabDemoConsole_Answers")


        'adding Lab_DemoGUIExercises dataset
        proctoadd_dataset("Lab_DemoGUIExercises")


        'adding Lab_DemoGUIAnswers dataset
        proctoadd_dataset("Lab_DemoGUIAnswers")


        'adding LabDemoGUI_CorAnswers dataset
        proctoadd_dataset("LabDemoGUI_CorAnswers")

        'adding tbl_wirelesscontroller_corans dataset
        proctoadd_dataset("tbl_wirelesscontroller_corans")

        'then write the dataset to the file 

        If Not IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\user_backup") Then
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\user_backup")
        End If

        If Not IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\user_backup\ce-CCNADNetSim") Then
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\user_backup\ce-CCNADNetSim")
        End If

        ' WriteXml without a mode writes data only, with no schema. ReadXml in
        ' procto_restorebackup therefore infers every column as text, and the updaters convert
        ' each value back through their typed locals.
        ds.WriteXml(app_progdatapath() & "\backup.xml")

        ' Clearing the tables is required for a second backup in the same session; otherwise
        ' Tables.Add would meet table names already present.
        ds.Tables.Clear()
        ds.Clear()
        ds.Dispose()

        copy_thefilesfrom_labconf_toprogdatapath()

        MsgBox("Backedup successfuly" & vbCrLf & "Backup files stored in the location: " & app_progdatapath())

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Selects every row of strtblname into a new DataTable named after that table, so the XML
    ''' element names match the names procto_restorebackup looks up. The table name is concatenated
    ''' into the SQL and comes only from the fixed literals in procto_backuplabconf.
    ''' </summary>
    Private Sub proctoadd_dataset(strtblname As String)
        Dim dattable As DataTable

        cmdsel.CommandText = "select * from " & strtblname

        'fill data table
        Dim adap As New OleDbDataAdapter(cmdsel)
        dattable = New DataTable
        adap.Fill(dattable)
        dattable.TableName = strtblname
        ds.Tables.Add(dattable)

    End Sub


    ''' <summary>
    ''' Backup root shared by backup, copy and restore; the two directory-creation steps in
    ''' procto_backuplabconf must have run before files are written here.
    ''' </summary>
    Private Function app_progdatapath()
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\user_backup\ce-CCNADNetSim"

    End Function


    ''' <summary>
    ''' Copies the top-level files of user_conf and user_guiconf into matching folders under the
    ''' backup root, skipping .xml files and replacing any copy already there. The source folders
    ''' must exist, or Directory.GetFiles throws.
    ''' </summary>
    Private Sub copy_thefilesfrom_labconf_toprogdatapath()
        Dim strsourcepath As String
        Dim strdestinationpath As String

        'first for console labs
        strsourcepath = App_path() & "\user_conf\"
        If Not IO.Directory.Exists(app_progdatapath() & "\user_conf") Then
            IO.Directory.CreateDirectory(app_progdatapath() & "\user_conf")
        End If

        strdestinationpath = app_progdatapath() & "\user_conf\"

        For Each strfile As String In System.IO.Directory.GetFiles(strsourcepath)
            Dim destFile As String = System.IO.Path.Combine(strdestinationpath, System.IO.Path.GetFileName(strfile))
            ' The extension test is case-sensitive, so a file ending in ".XML" is still copied.
            If System.IO.Path.GetExtension(strfile) <> ".xml" Then
                If Not File.Exists(destFile) Then
                    System.IO.File.Copy(strfile, destFile)
                ElseIf System.IO.File.Exists(destFile) Then
                    ' An existing target is deleted before copying, because File.Copy with two
                    ' arguments throws when the destination exists.
                    System.IO.File.Delete(destFile)
                    System.IO.File.Copy(strfile, destFile)
                Else

                End If
            End If

        Next

        'then for gui based labs
        strsourcepath = App_path() & "\user_guiconf\"
        If Not IO.Directory.Exists(app_progdatapath() & "\user_guiconf") Then
            IO.Directory.CreateDirectory(app_progdatapath() & "\user_guiconf")
        End If

        strdestinationpath = app_progdatapath() & "\user_guiconf\"

        For Each strfile As String In System.IO.Directory.GetFiles(strsourcepath)
            Dim destFile As String = System.IO.Path.Combine(strdestinationpath, System.IO.Path.GetFileName(strfile))
            If System.IO.Path.GetExtension(strfile) <> ".xml" Then
                If Not File.Exists(destFile) Then
                    System.IO.File.Copy(strfile, destFile)
                ElseIf System.IO.File.Exists(destFile) Then
                    System.IO.File.Delete(destFile)
                    System.IO.File.Copy(strfile, destFile)
                Else

                End If
            End If

        Next


    End Sub


    ''' <summary>
    ''' Reads backup.xml into a fresh DataSet, replays each table through its updater in the same
    ''' order as the backup, then copies the saved config files back. backup.xml must contain every
    ''' table named here: a missing one makes ds1.Tables return Nothing, and the updater's loop over
    ''' Rows throws. Updates run one by one with no transaction, so a failure partway leaves the
    ''' earlier tables already restored.
    ''' </summary>
    Private Sub procto_restorebackup()
        Me.Cursor = Cursors.WaitCursor

        Dim ds1 As New DataSet
        Dim dattable As New DataTable

        'first read the backup xml file into the dataset
        If IO.File.Exists(app_progdatapath() & "\backup.xml") Then

            ds1.ReadXml(app_progdatapath() & "\backup.xml")


            'then update the Lab_Exercises
            dattable = ds1.Tables("Lab_Exercises")
            proctoupdate_Lab_Exercisestable(dattable)
            ' Clearing the rows affects only the in-memory copy read from the XML; the database is
            ' not touched.
            dattable.Rows.Clear()

            'then update the Lab_Answers
            dattable = ds1.Tables("Lab_Answers")
            proctoupdate_Lab_Answerstable(dattable)
            dattable.Rows.Clear()


            'then update the LabConsole_Answers
            dattable = ds1.Tables("LabConsole_Answers")
            proctoupdate_LabConsole_Answerstable(dattable)
            dattable.Rows.Clear()


            'then update the Lab_GUIExercises
            dattable = ds1.Tables("Lab_GUIExercises")
            proctoupdate_Lab_GUIExercisestable(dattable)
            dattable.Rows.Clear()

            'then update the Lab_GUIAnswers
            dattable = ds1.Tables("Lab_GUIAnswers")
            proctoupdate_Lab_GUIAnswerstable(dattable)
            dattable.Rows.Clear()


            'then update the LabGUI_CorAnswers
            dattable = ds1.Tables("LabGUI_CorAnswers")
            proctoupdate_LabGUI_CorAnswerstable(dattable)
            dattable.Rows.Clear()

            'Demo tables
            'then update the Lab_DemoExercises
            dattable = ds1.Tables("Lab_DemoExercises")
            proctoupdate_Lab_DemoExercisestable(dattable)
            dattable.Rows.Clear()

            'then update the Lab_DemoAnswers
            dattable = ds1.Tables("Lab_DemoAnswers")
            proctoupdate_Lab_DemoAnswerstable(dattable)
            dattable.Rows.Clear()


            'then update the LabDemoConsole_Answers
            dattable = ds1.Tables("LabDemoConsole_Answers")
            proctoupdate_LabDemoConsole_Answerstable(dattable)
            dattable.Rows.Clear()


            'then update the Lab_DemoGUIExercises
            dattable = ds1.Tables("Lab_DemoGUIExercises")
            proctoupdate_Lab_DemoGUIExercisestable(dattable)
            dattable.Rows.Clear()

            'then update the Lab_DemoGUIAnswers
            dattable = ds1.Tables("Lab_DemoGUIAnswers")
            proctoupdate_Lab_DemoGUIAnswerstable(dattable)
            dattable.Rows.Clear()


            'then update the LabDemoGUI_CorAnswers
            dattable = ds1.Tables("LabDemoGUI_CorAnswers")
            proctoupdate_LabDemoGUI_CorAnswerstable(dattable)
            dattable.Rows.Clear()


            'then update the tbl_wirelesscontroller_corans
            dattable = ds1.Tables("tbl_wirelesscontroller_corans")
            proctoupdate_tbl_wirelesscontroller_corans(dattable)


            'now restorefiles
            procto_restore_configfiles()

            MsgBox("Lab configuration restored successfuly")


            Me.Cursor = Cursors.Default

        Else

            MsgBox("Could not restore ,backup files not exists")
            Me.Cursor = Cursors.Default
        End If

    End Sub

#Region " Updating Lab_exercises table "

    ''' <summary>
    ''' For each backed-up row, issues an UPDATE that sets last_attempted, lab_completed,
    ''' lab_bookmarked and lab_conf_filename on the row with the same labind. Rows missing from the
    ''' database match nothing and are skipped, since no INSERT is issued. Text values inferred from
    ''' the XML, such as "true" or "12", convert to the Boolean and Integer locals; a column absent
    ''' from a row reads as DBNull, which does not convert.
    ''' </summary>
    Private Sub proctoupdate_Lab_Exercisestable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strlast_attempted, strlab_completed, strlab_reset As Boolean
        Dim strlabconffilename As String
        Dim strlab_bookmarked As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strlast_attempted = objrow("last_attempted")
            strlab_completed = objrow("lab_completed")
            strlab_reset = objrow("lab_reset")
            strlabconffilename = objrow("lab_conf_filename")
            strlab_bookmarked = objrow("lab_bookmarked")
            Dim cmdupdate As New OleDbCommand("update Lab_Exercises set last_attempted=?,lab_completed = ?" & _
                                              ",lab_bookmarked=?,lab_conf_filename=? where labind=?", con)
            ' OleDb binds ? placeholders by position, not by name, so these AddWithValue calls
            ' must stay in the same order as the placeholders in the SQL; the @ names are ignored.
            cmdupdate.Parameters.AddWithValue("@last_attempted", strlast_attempted)
            cmdupdate.Parameters.AddWithValue("@lab_completed", strlab_completed)
            cmdupdate.Parameters.AddWithValue("@lab_bookmarked", strlab_bookmarked)
            cmdupdate.Parameters.AddWithValue("@lab_conf_filename", strlabconffilename)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub


#End Region

#Region " updating Lab_Answers table "

    ''' <summary>
    ''' Restores labsuccess for each device of each lab, matching on the pair labind and devname.
    ''' </summary>
    Private Sub proctoupdate_Lab_Answerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strdevname = objrow("devname")
            strlabsuccess = objrow("labsuccess")

            Dim cmdupdate As New OleDbCommand("update Lab_Answers set labsuccess=? " & _
                                              "where labind=? and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@labsuccess", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region " updating LabConsole_Answers table "

    ''' <summary>
    ''' Restores userans for each console command, matching on command, labind and devname together.
    ''' The parameters are added in that same order, to line up with the positional placeholders.
    ''' </summary>
    Private Sub proctoupdate_LabConsole_Answerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strcommand As String
        Dim strlabsuccess As Boolean


        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strcommand = objrow("Command")
            strdevname = objrow("DevName")
            strlabsuccess = objrow("userans")


            Dim cmdupdate As New OleDbCommand("update LabConsole_Answers set userans=? " & _
                                              "where command=? and labind=? and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@userans", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@command", strcommand)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.ExecuteNonQuery()
        Next

    End Sub

#End Region

#Region "  updating the Lab_GUIExercises table "

    ''' <summary>
    ''' Same column restore as proctoupdate_Lab_Exercisestable, applied to Lab_GUIExercises and
    ''' keyed on labind.
    ''' </summary>
    Private Sub proctoupdate_Lab_GUIExercisestable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strlast_attempted, strlab_completed, strlab_reset As Boolean
        Dim strlabconffilename As String
        Dim strlab_bookmarked As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strlast_attempted = objrow("last_attempted")
            strlab_completed = objrow("lab_completed")
            strlab_reset = objrow("lab_reset")
            strlabconffilename = objrow("lab_conf_filename")
            strlab_bookmarked = objrow("lab_bookmarked")
            Dim cmdupdate As New OleDbCommand("update Lab_GUIExercises set last_attempted=?,lab_completed = ?" & _
                                              ",lab_bookmarked=?,lab_conf_filename=? where labind=?", con)
            cmdupdate.Parameters.AddWithValue("@last_attempted", strlast_attempted)
            cmdupdate.Parameters.AddWithValue("@lab_completed", strlab_completed)
            cmdupdate.Parameters.AddWithValue("@lab_bookmarked", strlab_bookmarked)
            cmdupdate.Parameters.AddWithValue("@lab_conf_filename", strlabconffilename)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region "updating Lab_GUIAnswers table "

    ''' <summary>
    ''' Restores labsuccess in Lab_GUIAnswers, keyed on labind and devname in positional order.
    ''' </summary>
    Private Sub proctoupdate_Lab_GUIAnswerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strdevname = objrow("devname")
            strlabsuccess = objrow("labsuccess")
            Dim cmdupdate As New OleDbCommand("update Lab_GUIAnswers set labsuccess=? " & _
                                              "where labind=? and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@labsuccess", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.ExecuteNonQuery()

        Next


    End Sub

#End Region

#Region "updating LabGUI_CorAnswers table "

    ''' <summary>
    ''' Restores userans in LabGUI_CorAnswers, keyed on labind, devname and the expected answer text
    ''' corans; a row whose corans differs from the database matches nothing.
    ''' </summary>
    Private Sub proctoupdate_LabGUI_CorAnswerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strcorans As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strcorans = objrow("corans")
            strdevname = objrow("devname")
            strlabsuccess = objrow("userans")

            Dim cmdupdate As New OleDbCommand("update LabGUI_CorAnswers set userans=? " & _
                                              "where labind=? and devname=? and corans=?", con)
            cmdupdate.Parameters.AddWithValue("@userans", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.Parameters.AddWithValue("@corans", strcorans)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region "updating Lab_DemoExercises table "

    ''' <summary>
    ''' Same restore as proctoupdate_Lab_Exercisestable for the demo copy of the exercises table.
    ''' </summary>
    Private Sub proctoupdate_Lab_DemoExercisestable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strlast_attempted, strlab_completed, strlab_reset As Boolean
        Dim strlabconffilename As String
        Dim strlab_bookmarked As Boolean


        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strlast_attempted = objrow("last_attempted")
            strlab_completed = objrow("lab_completed")
            strlab_reset = objrow("lab_reset")
            strlabconffilename = objrow("lab_conf_filename")
            strlab_bookmarked = objrow("lab_bookmarked")
            Dim cmdupdate As New OleDbCommand("update Lab_DemoExercises set last_attempted=?,lab_completed = ?" & _
                                              ",lab_bookmarked=?,lab_conf_filename=? where labind=?", con)
            cmdupdate.Parameters.AddWithValue("@last_attempted", strlast_attempted)
            cmdupdate.Parameters.AddWithValue("@lab_completed", strlab_completed)
            cmdupdate.Parameters.AddWithValue("@lab_bookmarked", strlab_bookmarked)
            cmdupdate.Parameters.AddWithValue("@lab_conf_filename", strlabconffilename)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.ExecuteNonQuery()

        Next


    End Sub

#End Region

#Region "updating Lab_DemoAnswers table "

    ''' <summary>
    ''' Restores labsuccess in Lab_DemoAnswers, keyed on labind and devname.
    ''' </summary>
    Private Sub proctoupdate_Lab_DemoAnswerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String

        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strdevname = objrow("devname")
            strlabsuccess = objrow("labsuccess")

            Dim cmdupdate As New OleDbCommand("update Lab_DemoAnswers set labsuccess=? " & _
                                              "where labind=? and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@labsuccess", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.ExecuteNonQuery()

        Next


    End Sub

#End Region

#Region "updating LabDemoConsole_Answers table "

    ''' <summary>
    ''' Restores userans in LabDemoConsole_Answers, keyed on command, labind and devname in
    ''' positional order.
    ''' </summary>
    Private Sub proctoupdate_LabDemoConsole_Answerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strcommand As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strcommand = objrow("Command")
            strdevname = objrow("DevName")
            strlabsuccess = objrow("userans")


            Dim cmdupdate As New OleDbCommand("update LabDemoConsole_Answers set userans=? " & _
                                              "where command=? and labind=? and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@userans", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@command", strcommand)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.ExecuteNonQuery()
        Next

    End Sub

#End Region

#Region "updating the Lab_DemoGUIExercises table "

    ''' <summary>
    ''' Same exercise-state restore for Lab_DemoGUIExercises, keyed on labind.
    ''' </summary>
    Private Sub proctoupdate_Lab_DemoGUIExercisestable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strlast_attempted, strlab_completed, strlab_reset As Boolean
        Dim strlabconffilename As String
        Dim strlab_bookmarked As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strlast_attempted = objrow("last_attempted")
            strlab_completed = objrow("lab_completed")
            strlab_reset = objrow("lab_reset")
            strlabconffilename = objrow("lab_conf_filename")
            strlab_bookmarked = objrow("lab_bookmarked")
            Dim cmdupdate As New OleDbCommand("update Lab_DemoGUIExercises set last_attempted=?,lab_completed = ?" & _
                                              ",lab_bookmarked=?,lab_conf_filename=? where labind=?", con)
            cmdupdate.Parameters.AddWithValue("@last_attempted", strlast_attempted)
            cmdupdate.Parameters.AddWithValue("@lab_completed", strlab_completed)
            cmdupdate.Parameters.AddWithValue("@lab_bookmarked", strlab_bookmarked)
            cmdupdate.Parameters.AddWithValue("@lab_conf_filename", strlabconffilename)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region "updating Lab_DemoGUIAnswers table "

    ''' <summary>
    ''' Restores labsuccess in Lab_DemoGUIAnswers, keyed on labind and devname.
    ''' </summary>
    Private Sub proctoupdate_Lab_DemoGUIAnswerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strdevname = objrow("devname")
            strlabsuccess = objrow("labsuccess")
            Dim cmdupdate As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=? " & _
                                              "where labind=? and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@labsuccess", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region "updating LabDemoGUI_CorAnswers table "

    ''' <summary>
    ''' Restores userans in LabDemoGUI_CorAnswers, keyed on labind, devname and corans in that
    ''' order.
    ''' </summary>
    Private Sub proctoupdate_LabDemoGUI_CorAnswerstable(dttable As DataTable)
        Dim intlabind As Integer
        Dim strdevname As String
        Dim strcorans As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            strcorans = objrow("corans")
            strdevname = objrow("devname")
            strlabsuccess = objrow("userans")

            Dim cmdupdate As New OleDbCommand("update LabDemoGUI_CorAnswers set userans=? " & _
                                              "where labind=? and devname=? and corans=?", con)
            cmdupdate.Parameters.AddWithValue("@userans", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@devname", strdevname)
            cmdupdate.Parameters.AddWithValue("@corans", strcorans)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region "updating tbl_wirelesscontroller_corans table "

    ''' <summary>
    ''' Restores both the userans flag and the typed useranstext for each wireless-controller
    ''' answer, keyed on labind and corans. The four parameters are added in placeholder order: the
    ''' two SET values first, then the two keys.
    ''' </summary>
    Private Sub proctoupdate_tbl_wirelesscontroller_corans(dttable As DataTable)
        Dim intlabind As Integer
        Dim strcorans, useranstext As String
        Dim strlabsuccess As Boolean

        'then set the data read from the backup
        For Each objrow As DataRow In dttable.Rows
            intlabind = objrow("labind")
            useranstext = objrow("useranstext")
            strcorans = objrow("corans")
            strlabsuccess = objrow("userans")

            Dim cmdupdate As New OleDbCommand("update tbl_wirelesscontroller_corans set userans=?" & _
                                              ",useranstext=? where labind=? and corans=?", con)
            cmdupdate.Parameters.AddWithValue("@userans", strlabsuccess)
            cmdupdate.Parameters.AddWithValue("@useranstext", useranstext)
            cmdupdate.Parameters.AddWithValue("@labind", intlabind)
            cmdupdate.Parameters.AddWithValue("@corans", strcorans)
            cmdupdate.ExecuteNonQuery()

        Next

    End Sub

#End Region

#Region "restoring the configuration files "

    ''' <summary>
    ''' Mirror of copy_thefilesfrom_labconf_toprogdatapath: copies the non-XML files from the
    ''' backup's user_conf and user_guiconf folders back into the application's folders, replacing
    ''' any existing file. Both backup folders and both destination folders must exist, or GetFiles
    ''' or Copy throws.
    ''' </summary>
    Private Sub procto_restore_configfiles()
        Dim strsourcepath As String
        Dim strdestinationpath As String

        'first for console labs
        strsourcepath = app_progdatapath() & "\user_conf\"

        strdestinationpath = App_path() & "\user_conf\"

        For Each strfile As String In System.IO.Directory.GetFiles(strsourcepath)
            Dim destFile As String = System.IO.Path.Combine(strdestinationpath, System.IO.Path.GetFileName(strfile))
            If System.IO.Path.GetExtension(strfile) <> ".xml" Then
                If Not File.Exists(destFile) Then
                    System.IO.File.Copy(strfile, destFile)
                ElseIf System.IO.File.Exists(destFile) Then
                    System.IO.File.Delete(destFile)
                    System.IO.File.Copy(strfile, destFile)
                Else

                End If
            End If

        Next

        'then for gui based labs
        strsourcepath = app_progdatapath() & "\user_guiconf\"

        strdestinationpath = App_path() & "\user_guiconf\"

        For Each strfile As String In System.IO.Directory.GetFiles(strsourcepath)
            Dim destFile As String = System.IO.Path.Combine(strdestinationpath, System.IO.Path.GetFileName(strfile))
            If System.IO.Path.GetExtension(strfile) <> ".xml" Then
                If Not File.Exists(destFile) Then
                    System.IO.File.Copy(strfile, destFile)
                ElseIf System.IO.File.Exists(destFile) Then
                    System.IO.File.Delete(destFile)
                    System.IO.File.Copy(strfile, destFile)
                Else

                End If
            End If

        Next


    End Sub

#End Region

    Private Sub butbackuplabconf_Click(sender As Object, e As EventArgs) Handles butbackuplabconf.Click
        procto_backuplabconf()
    End Sub

    Private Sub butrestorelabconf_Click(sender As Object, e As EventArgs) Handles butrestorelabconf.Click
        procto_restorebackup()
    End Sub

    ''' <summary>
    ''' Same flow as mnucheckforupdates_Click, for the second update menu entry; changes to one
    ''' should be made to both.
    ''' </summary>
    Private Sub mnucheckforupdates1_Click(sender As Object, e As EventArgs) Handles mnucheckforupdates1.Click
        If CheckExamEngineUpdates() Then
            If MsgBox("New version of Network Simulator with Designer for CCNA is available.Do you want to update now?", MsgBoxStyle.YesNo, "Updates Available") = MsgBoxResult.Yes Then
                frmdownload.url = Trim(DwLink)

                frmdownload.ShowDialog()

                Me.Hide()

                If frmdownload.DwCancel = True Then
                    MsgBox("Download cancelled by user", MsgBoxStyle.Information, "Download Updates Cancelled")
                    Me.Show()
                Else
                    'the download is complete, now start the downloaded installer

                    MsgBox("Closing the Network Simulator with Designer for CCNA for updation " & DownloadedFileLink, MsgBoxStyle.Information, "Closing Application")
                    System.Diagnostics.Process.Start(Trim(DownloadedFileLink))

                    End

                End If
            End If

        ElseIf Not blnupdatecheckfailed Then
            MsgBox("You have latest Network Simulator with Designer for CCNA", MsgBoxStyle.Information, "Check For Updates")
        End If
    End Sub

    ''' <summary>
    ''' Hover help for the backup command, shown in the status bar.
    ''' </summary>
    Private Sub mnubackuplabconf_MouseHover(sender As Object, e As EventArgs) Handles mnubackuplabconf.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Allows to take full backup of Lab configuration."
    End Sub

    ''' <summary>
    ''' Hover help for the restore command, shown in the status bar.
    ''' </summary>
    Private Sub mnurestorelabconf_MouseHover(sender As Object, e As EventArgs) Handles mnurestorelabconf.MouseHover
        statusBar1.Visible = True
        panel1.Text = "Allows to restore lab configuration from previous backup file."
    End Sub
End Class
