' Presents a tree of lab exercises beside an embedded PDF manual, keeps each lab's attempted,
' completed, reset and bookmarked state in the database behind con, and loads a chosen lab's file
' into the simulator. Loading restores the window placement, creates a work folder, decrypts the
' manual, fills the tree from a text list, opens the manual and colours every lab node from the
' database. Tree clicks and popup menu items drive the view, load, reset and bookmark actions.
' They pass their choice through shared globals such as lab_name, strparentnode, gintlabind and
' gintprevlabind, which must be set before the helpers that read them run. When the user closes
' the window, its placement is saved, the viewer is disposed and the work folder is deleted.
Option Explicit On
Imports System.Data.OleDb
Imports System.IO
Imports System.IO.File
Imports System.Security.Cryptography
Public Class frmlabs

    Dim strFileToEncrypt As String
    Dim strFileToDecrypt As String
    Dim strOutputEncrypt As String
    Dim strOutputDecrypt As String
    ''' <summary>
    ''' Both file streams are form-level and are reassigned on every EncryptOrDecryptFile call. They
    ''' hold no state between calls.
    ''' </summary>
    Dim fsInput As FileStream
    Dim fsOutput As FileStream
    ''' <summary>
    ''' The viewer control is created at run time by procto_load_themanual and disposed on close.
    ''' setNamedDest is called on it from the click and view handlers, which need it to exist by
    ''' then.
    ''' </summary>
    Dim adobereader As AxAcroPDFLib.AxAcroPDF
    ''' <summary>
    ''' Chooses between the encryptor and the decryptor in EncryptOrDecryptFile. In this form only
    ''' ActionDecrypt is passed.
    ''' </summary>
    Private Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum

    ''' <summary>
    ''' Runs every time the form regains focus, for example after the modal frmviewandloadlab dialog
    ''' closes, so the current lab's node shows its latest state. Nothing happens while no node is
    ''' selected.
    ''' </summary>
    Private Sub frmlabs_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If (trlabexercise.SelectedNode IsNot Nothing) Then
            Call proctochange_forecolorof_particularnode()
        End If
    End Sub

    ''' <summary>
    ''' Cleanup runs only for CloseReason.UserClosing. Other close reasons skip saving the
    ''' placement, disposing the viewer and deleting the work folder.
    ''' </summary>
    Private Sub frmlabs_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (e.CloseReason = CloseReason.UserClosing) Then
            proctosave_formsettings()


            blnlabmanual = False

            ' The viewer is detached and disposed before procto_deleteafile removes the work
            ' folder. The Nothing test covers a form whose viewer was never created.
            Me.Panel2.Controls.Remove(adobereader)
            If adobereader IsNot Nothing Then adobereader.Dispose()
            Call procto_deleteafile()

        End If
    End Sub

    ''' <summary>
    ''' The order matters. The folder must exist before decrypt_pdffile writes the manual, and the
    ''' manual is opened from the same gstrpath1 path that was just written. The tree must be filled
    ''' before procto_changeforecolor_oftreenode walks its nodes, and the final CollapseAll undoes
    ''' the expansion done during colouring.
    ''' </summary>
    Private Sub frmlabs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        procto_restoreform_settings()

        Call procto_create_directory()
        Call decrypt_pdffile()
        Call proctoadd_labnametotreeviewcontrol()
        Call procto_load_themanual()
        Call procto_changeforecolor_oftreenode()
        trlabexercise.CollapseAll()

    End Sub
    ''' <summary>
    ''' Recursively deletes the work folder under the common application data folder, together with
    ''' everything in it. Any failure is shown in a message box so that closing carries on.
    ''' </summary>
    Private Sub procto_deleteafile()
        Try
            Dim strfolderpath As String
            ' The folder path is built the same way in procto_create_directory, and both must stay
            ' in step.
            strfolderpath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna"
            If IO.Directory.Exists(strfolderpath) Then
                IO.Directory.Delete(strfolderpath, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the work folder only when it is absent. The path must match the one
    ''' procto_deleteafile removes on close.
    ''' </summary>
    Private Sub procto_create_directory()
        Dim strfolderpath As String
        strfolderpath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna"
        If System.IO.Directory.Exists(strfolderpath) = False Then
            System.IO.Directory.CreateDirectory(strfolderpath)
        End If
    End Sub
    ''' <summary>
    ''' Decrypts the encrypted manual from gstrpath into a plain PDF at gstrpath1. The key and IV
    ''' are derived from one password string, and any exception propagates to frmlabs_Load.
    ''' </summary>
    Private Sub decrypt_pdffile()

        Dim strfilepath As String
        Dim strfilename As String
        Dim bytKey() As Byte = Nothing
        Dim bytIV() As Byte = Nothing

        strfilepath = gstrpath1 & "\CalranexCP-DemoManual.pdf"

        ' The key and IV have to be derived exactly as they were when the file was encrypted. With
        ' a different key, the decryptor's padding check fails when the stream is closed.
        bytKey = CreateKey("ENCRYPTION_PASSWORD")
        bytIV = CreateIV("ENCRYPTION_PASSWORD")
        strfilename = gstrpath & "\CalranexCP-DemoManual_pdf.encrypt"
        strFileToDecrypt = strfilename
        EncryptOrDecryptFile(strFileToDecrypt, strfilepath, bytKey, bytIV, CryptoAction.ActionDecrypt)
    End Sub
    ''' <summary>
    ''' Returns 16 bytes, which matches the 128-bit block size that RijndaelManaged uses by default,
    ''' so the value is accepted as its IV. Rfc2898DeriveBytes runs with its default iteration count
    ''' here.
    ''' </summary>
    Private Function CreateIV(ByVal strPassword As String) As Byte()

        ' First need to turn the password into Key material.
        Dim bytSalt() As Byte = System.Text.Encoding.ASCII.GetBytes("salt1234")

        ' Create an Rfc2898DeriveBytes object using the password and a salt of "salt1234".
        Dim pdb As New Rfc2898DeriveBytes(strPassword, bytSalt)

        ' Create a byte array and retrieve 
        ' the IV for this algorithm.
        Return pdb.GetBytes(16)

    End Function
    ''' <summary>
    ''' Returns 32 bytes, which gives RijndaelManaged a 256-bit key. A fresh derivation object is
    ''' used, so the result depends only on the password and the fixed salt.
    ''' </summary>
    Private Function CreateKey(ByVal strPassword As String) As Byte()

        ' First need to turn the password into Key material.
        Dim bytSalt() As Byte = System.Text.Encoding.ASCII.GetBytes("salt1234")

        ' Create an Rfc2898DeriveBytes object using the password and a salt of "salt1234".
        Dim pdb As New Rfc2898DeriveBytes(strPassword, bytSalt)

        ' Create a byte array and retrieve 
        ' the Key for this algorithm.
        Return pdb.GetBytes(32)

    End Function
    ''' <summary>
    ''' Streams the input file through a CryptoStream opened in write mode over the output file. The
    ''' encryptor or decryptor transforms the bytes as they are written, and the final block is
    ''' produced only when the CryptoStream is closed.
    ''' </summary>
    Private Sub EncryptOrDecryptFile(ByVal strInputFile As String, _
                                        ByVal strOutputFile As String, _
                                        ByVal bytKey() As Byte, _
                                        ByVal bytIV() As Byte, _
                                        ByVal Direction As CryptoAction)

        fsInput = New FileStream(strInputFile, FileMode.Open, FileAccess.Read)
        ' OpenOrCreate followed by SetLength(0) truncates any existing output file, so no bytes
        ' from a longer earlier run stay at its end.
        fsOutput = New FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write)
        fsOutput.SetLength(0)
        ' A VB bound of 4096 makes 4097 elements. Only the first 4096 are filled by each read.
        Dim bytBuffer(4096) As Byte
        Dim lngBytesProcessed As Long = 0
        Dim lngFileLength As Long = fsInput.Length
        Dim intBytesInCurrentBlock As Integer
        Dim csCryptoStream As CryptoStream = Nothing
        Dim cspRijndael As New RijndaelManaged
        ' There is no Case Else, so any other Direction value leaves csCryptoStream as Nothing.
        Select Case Direction
            Case CryptoAction.ActionEncrypt
                csCryptoStream = New CryptoStream(fsOutput, cspRijndael.CreateEncryptor(bytKey, bytIV) _
                                                  , CryptoStreamMode.Write)
            Case CryptoAction.ActionDecrypt
                csCryptoStream = New CryptoStream(fsOutput, cspRijndael.CreateDecryptor(bytKey, bytIV) _
                                                  , CryptoStreamMode.Write)
        End Select

        ' The loop runs until the byte count reaches the length measured before reading. For a
        ' 10000-byte file it reads 4096, then 4096, then 1808, after which 10000 is no longer less
        ' than 10000.
        While lngBytesProcessed < lngFileLength
            intBytesInCurrentBlock = fsInput.Read(bytBuffer, 0, 4096)
            csCryptoStream.Write(bytBuffer, 0, intBytesInCurrentBlock)
            lngBytesProcessed = lngBytesProcessed + CLng(intBytesInCurrentBlock)
        End While
        ' The CryptoStream is closed first because closing it writes the final block (padding when
        ' encrypting, the padding check when decrypting) into fsOutput. Closing the file stream
        ' first would lose that block.
        csCryptoStream.Close()
        fsInput.Close()
        fsOutput.Close()

    End Sub

    ''' <summary>
    ''' Stores the placement with the VB registry settings functions. A maximized window records
    ''' only Max=2, leaving the earlier normal bounds in place. A minimized window records nothing.
    ''' </summary>
    Private Sub proctosave_formsettings()
        If Me.WindowState = FormWindowState.Maximized Then
            SaveSetting("DordeRen", "frmlabs", "Max", 2)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            SaveSetting("DordeRen", "frmlabs", "Left", Me.Left)
            SaveSetting("DordeRen", "frmlabs", "Top", Me.Top)
            SaveSetting("DordeRen", "frmlabs", "Width", Me.Width)
            SaveSetting("DordeRen", "frmlabs", "Height", Me.Height)
            SaveSetting("DordeRen", "frmlabs", "Max", 0)
        End If
    End Sub
    ''' <summary>
    ''' A Max value of 2 maximizes the window and 1 changes nothing. Any other value, such as the 0
    ''' written for a normal window, restores the four saved bounds. With no Max value yet, as on
    ''' first run, the designer layout stays.
    ''' </summary>
    Private Sub procto_restoreform_settings()
        Dim strleft As String
        Dim strtop As String
        Dim strwidth As String
        Dim strheight As String
        Dim strmax As String

        strleft = GetSetting("DordeRen", "frmlabs", "Left", "")
        strtop = GetSetting("DordeRen", "frmlabs", "Top", "")
        strwidth = GetSetting("DordeRen", "frmlabs", "Width", "")
        strheight = GetSetting("DordeRen", "frmlabs", "Height", "")
        strmax = GetSetting("DordeRen", "frmlabs", "Max", "")
        If strmax <> "" Then
            If CDbl(strmax) = 2 Then
                Me.WindowState = FormWindowState.Maximized
            ElseIf CDbl(strmax) = 1 Then

            Else
                ' When none of the four bounds has been saved, the designer bounds are kept.
                ' proctosave_formsettings always writes the four bounds together with Max=0.
                If strleft = "" And strtop = "" And strwidth = "" And strheight = "" Then

                    Exit Sub
                End If
                Me.Left = CInt(strleft)
                Me.Top = CInt(strtop)
                Me.Width = CInt(strwidth)
                Me.Height = CInt(strheight)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the tree from key=value lines. A sectionname line adds a top-level node and restarts
    ''' the lab count. A NumberOfLabs line sets how many of the following labname lines are
    ''' accepted. Each accepted labname line becomes a child of the latest section, so the file
    ''' order decides the tree layout.
    ''' </summary>
    Private Sub proctoadd_labnametotreeviewcontrol()
        Dim strfilefullpath As String = ""
        Dim sections As Integer = 0
        Dim labinsections As Integer = 0
        Dim strfilename As String = "labs-sim1_demo.txt"
        Dim strdata() As String
        Dim indicepos As Integer = 0

        strfilefullpath = gstrpath & "\" & strfilename
        If System.IO.File.Exists(strfilefullpath) = False Then
            Exit Sub
        End If
        Dim fs As FileStream
        fs = New FileStream(strfilefullpath, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader
        sr = New StreamReader(fs)
        While sr.Peek <> -1


            ' A line without "=" splits into a single element. It matches none of the keys, so
            ' strdata(1) is never read for it.
            strdata = Split(Trim(sr.ReadLine()), "=")
            strdata(0) = Trim(strdata(0))
            If strdata(0) = "sectionname" Then
                labinsections = 0
                indicepos = indicepos + 1
                trlabexercise.Nodes.Add(strdata(1))
            ElseIf strdata(0) = "NumberOfLabs" Then
                ' The limit persists across sections until the next NumberOfLabs line. A labname
                ' line before any NumberOfLabs line sees a limit of 0 and is ignored.
                sections = CInt(strdata(1))
            ElseIf strdata(0) = "labname" And labinsections < sections Then
                ' indicepos counts the sections seen so far, so indicepos - 1 is the newest
                ' top-level node. With NumberOfLabs=2 followed by three labname lines, only the
                ' first two are added.
                trlabexercise.Nodes(indicepos - 1).Nodes.Add(strdata(1))
                labinsections = labinsections + 1
            End If

        End While
        ' Closing the reader also closes the FileStream beneath it.
        sr.Close()
    End Sub
    ''' <summary>
    ''' The control is added to Panel2 before CreateControl so that it has a parent window when its
    ''' handle is created. It is docked to fill the panel and opens the PDF that decrypt_pdffile
    ''' wrote.
    ''' </summary>
    Private Sub procto_load_themanual()
        Try
            adobereader = New AxAcroPDFLib.AxAcroPDF
            Me.Panel2.Controls.Add(adobereader)
            adobereader.Visible = True
            adobereader.Dock = DockStyle.Fill
            adobereader.CreateControl()
            adobereader.LoadFile(gstrpath1 & "\CalranexCP-DemoManual.pdf")
            adobereader.gotoFirstPage()
            adobereader.Refresh()
        Catch ex As System.Runtime.InteropServices.COMException
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a trimmed section title to a named destination inside the PDF. Comparison is exact and
    ''' case-sensitive, so "OSPF" gives "OSPFMain" but "ospf" matches nothing. A title that matches
    ''' nothing returns Nothing, which is then passed to setNamedDest.
    ''' </summary>
    Private Function functoretbookmarkname(labname As String) As String
        labname = Trim(labname)
        If labname = "Router IOS Fundamentals" Then
            functoretbookmarkname = "RoutingIOS"
        ElseIf labname = "Routing Fundamentals Labs" Then
            functoretbookmarkname = "RFMain"
        ElseIf labname = "RIP/EIGRP Routing Scenarios" Then
            functoretbookmarkname = "RIPMain"
        ElseIf labname = "OSPF" Then
            functoretbookmarkname = "OSPFMain"
        ElseIf labname = "Access -Lists" Then
            functoretbookmarkname = "ACLMain"
        ElseIf labname = "Exercises on DHCP" Then
            functoretbookmarkname = "DHCPMain"
        ElseIf labname = "Frame-Relay" Then
            functoretbookmarkname = "FRMain"
        ElseIf labname = "Exercises on MPLS" Then
            functoretbookmarkname = "mplslabs"
        ElseIf labname = "NAT" Then
            functoretbookmarkname = "natlabs"
        ElseIf labname = "Exercises on IPv6" Then
            functoretbookmarkname = "ipv6labs"
        ElseIf labname = "Exercises on IPv6 Routing Protocols" Then
            functoretbookmarkname = "ipv6rplabs"
        ElseIf labname = "Exercises on BGP" Then
            functoretbookmarkname = "bgplabs"
        ElseIf labname = "Exercises on Route Redistribution" Then
            functoretbookmarkname = "routeredistlabs"
        ElseIf labname = "Switch Fundamentals" Then
            functoretbookmarkname = "swfundlabs"
        ElseIf labname = "Spanning Tree Protocol" Then
            functoretbookmarkname = "stplabs"
        ElseIf labname = "Switch Configuration and VLAN" Then
            functoretbookmarkname = "vlanlabs"
        ElseIf labname = "Exercises on HSRP" Then
            functoretbookmarkname = "HSRPMain"
        ElseIf labname = "Exercises on VPN(Virtual Private Network)" Then
            functoretbookmarkname = "VPNMain"
        ElseIf labname = "Exercises on Wireless Controller" Then
            functoretbookmarkname = "wlcmain"
        ElseIf labname = "Exercises on JSON" Then
            functoretbookmarkname = "jsonmain"
        End If
    End Function

    ''' <summary>
    ''' Left clicks act at once: a lab opens the view-and-load dialog and a section jumps the manual
    ''' to its bookmark. Right clicks prepare and show the popup menu for a single lab or a whole
    ''' section. blnisfrunning blocks every tree action while another form is running.
    ''' </summary>
    Private Sub trlabexercise_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trlabexercise.NodeMouseClick
        If blnisfrunning = False Then
            Dim strtext As String
            Dim strsubtext As String = ""
            trlabexercise.SelectedNode = e.Node
            trlabexercise.Select()
            ' strparentnode first takes the clicked text. For a lab node it is then replaced with
            ' the parent's text, so it always ends up naming a section title, which the section
            ' helpers compare against the top-level nodes.
            strparentnode = e.Node.Text

            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim cur_pt As New Point(e.X, e.Y)
                If e.Node.Parent IsNot Nothing Then
                    strparentnode = e.Node.Parent.Text
                    lab_name = e.Node.Text
                    lab_name = Trim(lab_name)
                    mnuviewlab.Enabled = True
                    mnuloadlab.Enabled = True
                    mnuresetlabs.Enabled = True

                    mnubookmarklab.Enabled = True
                    ' Single-lab reset is enabled by node colour rather than a database query.
                    ' Green means completed and orange means attempted, the two colours
                    ' procto_changeforecolor_oftreenode assigns.
                    If e.Node.ForeColor = Color.LightGreen Or e.Node.ForeColor = Color.Orange Then
                        mnuresetlabs.Enabled = True
                        mnuresetlabs.Text = "Reset the lab to default values"
                    Else
                        mnuresetlabs.Enabled = False
                        mnuresetlabs.Text = "Reset the lab to default values"
                    End If
                    ' check_labisbookmarked reads the lab_name that was just set, so this
                    ' assignment must come first.
                    If check_labisbookmarked() Then
                        mnubookmarklab.Text = "Clear bookmark"
                    Else
                        mnubookmarklab.Text = "Bookmark lab"
                    End If

                    ' The menu opens at the click point in tree coordinates. The node is then
                    ' re-selected because showing the menu can move the focus.
                    popupmenu.Show(trlabexercise, cur_pt)
                    trlabexercise.SelectedNode = e.Node
                    trlabexercise.Select()
                    Exit Sub
                ElseIf e.Node.Parent Is Nothing Then
                    strparentnode = e.Node.Text
                    mnuviewlab.Enabled = False
                    mnuloadlab.Enabled = False
                    ' The menu item captions double as mode flags. mnuresetlabs_Click and
                    ' mnubookmarklab_Click branch on these exact strings, so any caption change
                    ' must be made in both places.
                    mnuresetlabs.Text = "Reset all labs"
                    mnubookmarklab.Text = "Bookmark all labs"
                    If parentnode_checkforbookmark() Then
                        mnubookmarklab.Text = "Clear all bookmarks"
                    Else
                        mnubookmarklab.Text = "Bookmark all labs"
                    End If
                    If parentnode_checkforreset() Then
                        mnuresetlabs.Enabled = True
                    Else
                        mnuresetlabs.Enabled = False
                    End If
                    popupmenu.Show(trlabexercise, cur_pt)
                    Exit Sub
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                If e.Node.Parent IsNot Nothing Then
                    ' Recolours the node of the lab that is currently loaded, using gintlabind,
                    ' before lab_name is switched to the clicked lab.
                    Call proctochange_forecolorof_particularnode()
                    strparentnode = e.Node.Parent.Text
                    lab_name = e.Node.Text
                    lab_name = Trim(lab_name)
                    Dim frmview As frmviewandloadlab = New frmviewandloadlab
                    ' ShowDialog blocks until the dialog closes. The manual jump and the
                    ' recolouring of the previous node therefore run after whatever the dialog
                    ' changed.
                    frmview.ShowDialog()
                    Me.Cursor = Cursors.Default
                    Call view_labmanual()
                    Call proctochange_forecolorof_previousnode()
                    Exit Sub
                ElseIf e.Node.Parent Is Nothing Then
                    strsubtext = e.Node.Text
                    strtext = functoretbookmarkname(strsubtext)
                    ' The section title is turned into a named destination and the viewer jumps
                    ' there. An unmapped title passes Nothing.
                    adobereader.setNamedDest(strtext)
                    Exit Sub
                End If

            End If
        Else
            MsgBox("Please close the opened form before running lab manual")
        End If
    End Sub
    ''' <summary>
    ''' True when any lab in the section named by strparentnode is completed or attempted. Each lab
    ''' costs two queries: one for its index and one for its state.
    ''' </summary>
    Private Function parentnode_checkforreset() As Boolean
        Dim subnode As TreeNode
        Dim strsubnode As String = ""
        Dim intlabind As Integer = 0
        Dim strattempt As String
        parentnode_checkforreset = False
        For Each subnode In trlabexercise.Nodes
            If Trim(subnode.Text) = Trim(strparentnode) Then
                Dim title As String = Trim(subnode.Text)
                For Each updtsubnode As TreeNode In subnode.Nodes
                    strsubnode = updtsubnode.Text
                    strsubnode = Trim(strsubnode)
                    intlabind = fetch_labindexfor_labname(strsubnode)
                    strattempt = check_lab_attempted(intlabind)
                    If strattempt = "lc" Or strattempt = "la" Then
                        parentnode_checkforreset = True
                        ' Exit For leaves only the inner loop. The outer loop keeps scanning but
                        ' matches again only if two sections share a title.
                        Exit For
                    End If

                Next
            End If
        Next
    End Function
    ''' <summary>
    ''' True when any lab in the section named by strparentnode is bookmarked. A lab name that is
    ''' not in the table looks up index 0.
    ''' </summary>
    Private Function parentnode_checkforbookmark() As Boolean
        Dim subnode As TreeNode
        Dim strsubnode As String = ""
        Dim intlabind As Integer = 0
        parentnode_checkforbookmark = False
        For Each subnode In trlabexercise.Nodes
            If Trim(subnode.Text) = Trim(strparentnode) Then
                Dim title As String = Trim(subnode.Text)
                For Each updtsubnode As TreeNode In subnode.Nodes
                    strsubnode = updtsubnode.Text
                    strsubnode = Trim(strsubnode)
                    intlabind = fetch_labindexfor_labname(strsubnode)
                    If check_lab_bookmarked(intlabind) = True Then
                        parentnode_checkforbookmark = True
                        Exit For
                    End If

                Next
            End If
        Next
    End Function
    ''' <summary>
    ''' Reads the bookmark flag of lab_name from column ordinal 8 of the select * row, so it depends
    ''' on the table's column order. With no row, blnbookmark keeps its default False.
    ''' </summary>
    Private Function check_labisbookmarked() As Boolean
        Dim labind As Integer = fetch_labindexfor_labname(lab_name)
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & labind, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim blnbookmark As Boolean
        If reader.HasRows Then
            reader.Read()
            blnbookmark = reader.Item(8)
        End If
        reader.Close()
        If blnbookmark = True Then
            check_labisbookmarked = True
        Else
            check_labisbookmarked = False
        End If

    End Function

    Private Sub mnuexit_Click(sender As Object, e As EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes every saved lab configuration file and then clears every row's progress. The files
    ''' go first because the update overwrites lab_conf_filename with 'NA', after which their names
    ''' are lost. The in-memory progress globals are reset to match.
    ''' </summary>
    Private Sub mnuresetalllabs_Click(sender As Object, e As EventArgs) Handles mnuresetalllabs.Click
        Dim response As MsgBoxResult
        response = MsgBox("Do you want to reset all the labs?", vbYesNo)
        If response = vbNo Then
            Me.TopMost = False
            Exit Sub
        End If
        Call proctodelete_configfiles()
        ' The update has no WHERE clause, so it affects every lab row.
        Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set last_attempted=No,lab_completed=No,lab_conf_filename='NA'", con)
        Dim reader As Integer = command.ExecuteNonQuery()
        gintlabcomplete = 0
        gintlabind = 0
        gblnlabsuccess = False
        Call update_labanswers_todef()

        ' Recolours the whole tree so every lab shows as not attempted.
        Call procto_changeforecolor_oftreenode()
        Me.TopMost = False

    End Sub
    ''' <summary>
    ''' Walks every lab row and deletes the file in user_guiconf named by column ordinal 7. A null
    ''' name becomes "NA", the same placeholder the reset updates write. A file is deleted only if
    ''' one with that name exists.
    ''' </summary>
    Private Sub proctodelete_configfiles()
        Dim conffilestr As String
        Dim strconfig_filename As String
        Dim strfullpath As String
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises", con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        While reader.Read()
            strconfig_filename = IIf(IsDBNull(reader.Item(7)), "NA", reader.Item(7))
            strfullpath = gstrpath & "\user_guiconf\" & strconfig_filename
            If System.IO.File.Exists(strfullpath) Then
                System.IO.File.Delete(strfullpath)
            End If
        End While
        reader.Close()
    End Sub
    ''' <summary>
    ''' Clears the answer flags in both answer tables for every lab, with no filter.
    ''' </summary>
    Private Sub update_labanswers_todef()
        Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=no ", con)
        Dim res As Integer = command.ExecuteNonQuery()

        command = New OleDbCommand("update LabDemoGUI_CorAnswers set userans=no ", con)
        Dim res2 As Integer = command.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Restyles every lab node from the database: completed is light green, attempted is orange,
    ''' not attempted is black, and a bookmark makes the font bold. It then collapses the tree and
    ''' expands the section named in strparentnode. Each lab needs three queries.
    ''' </summary>
    Private Sub procto_changeforecolor_oftreenode()
        Dim allnodes As TreeNodeCollection = trlabexercise.Nodes
        For Each subnode As TreeNode In allnodes
            For Each childnode As TreeNode In subnode.Nodes
                Dim strchildnodename As String
                Dim return_labind As Integer
                Dim strsubattempt As String
                strchildnodename = childnode.Text
                strchildnodename = Trim(strchildnodename)
                ' Selecting each child makes SelectedNode the handle used for styling below. As a
                ' side effect, the selection ends on the last lab visited.
                trlabexercise.SelectedNode = childnode
                trlabexercise.ShowNodeToolTips = True
                return_labind = fetch_labindexfor_labname(strchildnodename)
                strsubattempt = check_lab_attempted(return_labind)
                If strsubattempt = "lc" Then 'completed
                    trlabexercise.SelectedNode.ForeColor = Color.LightGreen
                    trlabexercise.SelectedNode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                    trlabexercise.SelectedNode.ToolTipText = "Lab has been completed"
                ElseIf strsubattempt = "la" Then 'attempted but not completed
                    trlabexercise.SelectedNode.ToolTipText = "Lab attempted but not completed"
                    trlabexercise.SelectedNode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                    trlabexercise.SelectedNode.ForeColor = Color.Orange
                ElseIf strsubattempt = "lna" Then 'not attempted
                    trlabexercise.SelectedNode.ForeColor = Color.Black
                    trlabexercise.SelectedNode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                    trlabexercise.SelectedNode.ToolTipText = "Lab not attempted"
                End If

                ' The bookmark check runs after the state styling so that the bold font replaces
                ' the regular font set just above, while the colour is kept.
                If check_lab_bookmarked(return_labind) = True Then
                    trlabexercise.BeginUpdate()
                    trlabexercise.SelectedNode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                    trlabexercise.SelectedNode.ToolTipText = "Lab bookmarked"
                    trlabexercise.EndUpdate()
                End If


            Next

        Next
        trlabexercise.CollapseAll()

        Dim trvnode As TreeNode = New TreeNode
        For Each trvnode In trlabexercise.Nodes
            ' When the section in strparentnode is reached, it becomes selected and expanded and
            ' the method returns. Sections before it are only searched for lab_name.
            If Trim(trvnode.Text) = Trim(strparentnode) Then
                trlabexercise.SelectedNode = trvnode
                trlabexercise.SelectedNode.Expand()
                Exit Sub
            Else
                ' SelectedNode here is the last lab styled by the loop, or the lab matched on an
                ' earlier pass.
                trlabexercise.SelectedNode.Collapse()
                For Each childnode As TreeNode In trvnode.Nodes
                    Dim strchildnodename As String
                    strchildnodename = childnode.Text
                    strchildnodename = Trim(strchildnodename)
                    ' A lab matching lab_name becomes the selection. Expanding a leaf changes
                    ' nothing visible.
                    If strchildnodename = lab_name Then
                        trlabexercise.SelectedNode = childnode
                        trlabexercise.SelectedNode.Expand()
                        Exit For
                    End If

                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Reads the bookmark flag from column ordinal 8 for the given index. An index with no row,
    ''' including 0, returns False.
    ''' </summary>
    Private Function check_lab_bookmarked(intlabind As Integer) As Boolean
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & intlabind, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim blnbookmark As Boolean
        If reader.HasRows Then
            reader.Read()
            blnbookmark = reader.Item(8)
        End If
        reader.Close()
        If blnbookmark = True Then
            check_lab_bookmarked = True
        Else
            check_lab_bookmarked = False
        End If
    End Function
    ''' <summary>
    ''' The name is passed as a parameter, and a Nothing name becomes "". No matching row leaves the
    ''' result 0, and callers pass that 0 straight on as an index.
    ''' </summary>
    Private Function fetch_labindexfor_labname(strsubnode As String) As Integer
        Dim command As OleDbCommand = New OleDbCommand("select labind from Lab_DemoGUIExercises where labname=?", con)
        command.Parameters.AddWithValue("@labname", If(strsubnode, ""))
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim return_labind As Integer
        If reader.HasRows Then
            reader.Read()
            return_labind = reader.Item(0)
        End If
        reader.Close()
        fetch_labindexfor_labname = return_labind
    End Function
    ''' <summary>
    ''' Reads column ordinals 4 and 5 as the attempted and completed flags. True and True gives
    ''' "lc", True and False gives "la", and False and False gives "lna". A missing row reads as
    ''' False and False, so it gives "lna".
    ''' </summary>
    Private Function check_lab_attempted(intlabind As Integer) As String
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & intlabind, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim blnattempt, blncomplete As Boolean
        If reader.HasRows Then
            reader.Read()
            blnattempt = reader.Item(4)
            blncomplete = reader.Item(5)
        End If
        reader.Close()
        ' A row with completed set but attempted clear matches no branch and returns Nothing. None
        ' of the callers' "lc", "la" or "lna" tests match that, so such a node keeps its current
        ' style.
        If blnattempt And blncomplete Then 'completed
            check_lab_attempted = "lc"
        ElseIf blnattempt And Not blncomplete Then 'attempted but not completed
            check_lab_attempted = "la"
        ElseIf Not blnattempt And Not blncomplete Then 'not attempted
            check_lab_attempted = "lna"
        End If
    End Function


    ''' <summary>
    ''' Clears the bookmark flag on every lab row, then restyles the whole tree from the database.
    ''' </summary>
    Private Sub mnuclearbookmarks_Click(sender As Object, e As EventArgs) Handles mnuclearbookmarks.Click
        Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_bookmarked=no", con)
        Dim command1 As Integer = command.ExecuteNonQuery()
        Call procto_changeforecolor_oftreenode()
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' Makes bookmarked labs bold and all other labs regular, using the tree's own font as the
    ''' base. It then expands only the sections that contain at least one bold lab.
    ''' </summary>
    Private Sub mnuviewbookmarklabs_Click(sender As Object, e As EventArgs) Handles mnuviewbookmarklabs.Click
        Dim allnodes As TreeNodeCollection = trlabexercise.Nodes
        trlabexercise.CollapseAll()
        For Each subnode As TreeNode In allnodes    ' section 

            For Each childnode As TreeNode In subnode.Nodes    ' lab names
                Dim strchildnodename As String
                Dim return_labind As Integer

                strchildnodename = childnode.Text
                strchildnodename = Trim(strchildnodename)
                trlabexercise.SelectedNode = childnode
                trlabexercise.ShowNodeToolTips = True
                return_labind = fetch_labindexfor_labname(strchildnodename)
                If check_lab_bookmarked(return_labind) Then
                    trlabexercise.SelectedNode.NodeFont = New Font(trlabexercise.Font, FontStyle.Bold)
                Else
                    trlabexercise.SelectedNode.NodeFont = New Font(trlabexercise.Font, FontStyle.Regular)
                End If

            Next
        Next
        trlabexercise.CollapseAll()
        For Each subnode As TreeNode In allnodes
            For Each childnode As TreeNode In subnode.Nodes    ' lab names
                ' Every child's NodeFont was just set in the first pass, so it is never Nothing
                ' here.
                If childnode.NodeFont.Style = FontStyle.Bold Then
                    subnode.Expand()
                    Exit For
                End If
            Next

        Next

    End Sub

    ''' <summary>
    ''' The menu caption written by the right-click handler selects the mode: reset one lab or reset
    ''' the whole section. Both paths hold the wait cursor and TopMost while they run.
    ''' </summary>
    Private Sub mnuresetlabs_Click(sender As Object, e As EventArgs) Handles mnuresetlabs.Click
        Me.Cursor = Cursors.WaitCursor
        Me.TopMost = True
        If mnuresetlabs.Text = "Reset the lab to default values" Then
            ' The index is looked up before the prompt because lab_name can change once the form
            ' regains control.
            Dim labind As Integer = fetch_labindexfor_labname(lab_name)

            Dim response As MsgBoxResult
            response = MsgBox("Do you want to reset this lab?", vbYesNo)
            If response = vbNo Then
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub
            End If

            ' The saved configuration file is deleted before the update writes 'NA' over its name.
            Call fetchconfig_filename_delete(labind)

            ' lab_reset=yes is later read by checkfor_labreset when another lab is loaded, so the
            ' progress of a reset lab is not saved over the reset.
            Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set last_attempted=No,lab_completed=No,lab_reset=yes,lab_conf_filename='NA' where labind=" & labind, con)
            Dim reader As Integer = command.ExecuteNonQuery()

            command = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=no where labind=" & labind, con)
            Dim res2 As Integer = command.ExecuteNonQuery()
            command = New OleDbCommand("update LabDemoGUI_CorAnswers set userans=no where labind=" & labind, con)
            Dim res1 As Integer = command.ExecuteNonQuery()

            Call procto_changeforecolor_oftreenode()
            ' When the reset lab is the one loaded in the simulator, its default file is reloaded
            ' and the manual is moved back to its page.
            If labind = gintlabind Then

                Call proctoreset_defvalues()
                Call view_labmanual()
                MsgBox("Lab has been reset to default values", 0, "Reset Lab")
            Else
                MsgBox("Lab has been reset to default values", 0, "Reset Lab")
            End If
            Me.TopMost = False
            Me.Cursor = Cursors.Default
        ElseIf mnuresetlabs.Text = "Reset all labs" Then

            Dim response As MsgBoxResult
            response = MsgBox("Do you want to reset all labs in this section ?", vbYesNo)
            If response = vbNo Then
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub
            End If

            ' Resets each lab of the section named in strparentnode the same way as a single-lab
            ' reset.
            Call proctoreset_labsinsection()
            Call procto_changeforecolor_oftreenode()
            Me.Cursor = Cursors.Default
            Me.TopMost = False
        End If

    End Sub

    ''' <summary>
    ''' Reloads lab_name's default lab file into the simulator and clears the per-lab progress
    ''' globals. Only ".exp" files are reloaded: type "ccp" rebuilds the simulator tables, type
    ''' "wlc" goes to proctoload_wlcexpfile, and other types leave the simulator as it is.
    ''' </summary>
    Private Sub proctoreset_defvalues()

        Dim labfile As String
        Dim strency As String = ""
        gintlabcomplete = 0
        gblnlabsuccess = False
        intlabattemptedcnt = 0
        gblnopenexp = False
        labfile = ""
        expfilepath = ""
        ' The path comes from load_labs1_demo.txt. An empty result goes to the "Not able to find
        ' the Lab Path" branch.
        labfile = functoret_labpath()

        gintlabind = functoret_labind_forlabname()
        gstrlabtype = functoret_labtype()
        expfilepath = labfile
        If labfile <> "" Then
            strency = functoret_labpathext(labfile)
            ' The relative path is appended directly to gstrpath with no separator added, so list
            ' entries must start with one.
            labfile = gstrpath & labfile
            If System.IO.File.Exists(labfile) = True Then
                If strency = "exp" Then

                    If gstrlabtype = "ccp" Then
                        current_configfile = labfile
                        ' The table names must be assigned first. delete_tableentries drops
                        ' rvblestble, insertdatato_routervartable recreates it, and
                        ' bgptableinfo_fromfile uses bgpdevtbl and bgpiptbl. This call sequence
                        ' also appears in mnuloadlab_Click and loadlab_click, and the three must
                        ' stay in step.
                        Call assigndeftableto_variables()
                        Call delete_tableentries()
                        ReDim ipaddarr(0)
                        ReDim redist_prot(0)
                        Call insertdatato_routervartable()
                        Call delcolumn()
                        Call openfile(labfile)
                        Call fetch_netdesfromfile(labfile)
                        Call subint_fromfile(labfile)
                        Call spanningtreeswmacaddr_fromfile(labfile)

                        Call devcoordinates_fromfile(labfile)
                        Call devconntype_fromfile(labfile)
                        Call bgptableinfo_fromfile(labfile)
                        Call fetch_netdgmpathfromlabpath(labfile)

                        Call fetchthedevusedandind()
                        Call updateintstatefor_pc()
                        Call populate_arptable()

                        Call rempcswitchfrom_inttbl()
                        Call fetchdatafrom_ethiplisttable()
                        Call add_sw_riplist()
                        ' Resets the console output globals so that the reloaded lab starts at a
                        ' fresh prompt.
                        outputdisp = False
                        buffer1 = ""
                        response = "nill"
                        moredisp = False
                        startpmt = True


                        Exit Sub
                    ElseIf gstrlabtype = "wlc" Then
                        Call proctoload_wlcexpfile(labfile)

                    End If

                End If
            End If
        Else
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
        End If
    End Sub
    ''' <summary>
    ''' Fills the BGP tables from the part of the lab file between "&lt;bgp information&gt;" and
    ''' "&lt;switchmacaddress&gt;". Lines carrying a device prefix add a row to bgpdevtbl. Lines
    ''' such as "&lt;3&gt;" start a new record and flush the previous one into bgpiptbl. Other lines
    ''' are values converted to the matching column type. procto_addnexthopdet then runs even if the
    ''' file is missing.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(fname As String)
        Dim reader As OleDbDataReader
        Dim str As String
        Dim strline As String
        Dim intlnvar As String = ""
        Dim strqry As String
        Dim ar() As String
        Dim I As Integer
        Dim intinpcnt As Integer
        Dim devind As String
        Dim strtmp As String
        Dim intcnt As Integer
        Dim strvlaue As String
        Dim strtable As String = ""
        If System.IO.File.Exists(fname) = True Then
            Dim fs As FileStream
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader
            sr = New StreamReader(fs)
            Try
            While sr.Peek <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                If strline = "<bgp information>" Then
                    Exit While
                End If
            End While


            devind = ""
            strqry = ""

            Dim command As OleDbCommand = New OleDbCommand("select * from " & bgpiptbl, con)
            reader = command.ExecuteReader()
            ' The first query is used only for the column names and types of bgpiptbl, kept in
            ' table order in strqry and ar.
            reader.Read()
            I = reader.FieldCount - 1
            ReDim ar(I)
            For intcnt = 0 To I
                strqry = strqry & reader.GetName(intcnt) & ","
                ar(intcnt) = reader.GetFieldType(intcnt).ToString()
            Next
            reader.Close()
            ' Removes the trailing comma, so columns a, b, c give "a,b,c".
            strqry = Strings.Left(strqry, Len(strqry) - 1)
            intinpcnt = 0
            Do Until sr.Peek = -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                ' The end marker flushes any pending record before the loop stops. Without a
                ' pending record, the loop simply exits.
                If strline = "<switchmacaddress>" And Trim(strtmp) <> "" Then

                    strtmp = Strings.Left(strtmp, Len(strtmp) - 1)

                    command = New OleDbCommand("insert into " & bgpiptbl & "(" & strqry & ") values(" & strtmp & ")", con)
                    command.ExecuteNonQuery()

                    strtmp = ""
                    intinpcnt = 0

                    Exit Do
                ElseIf strline = "<switchmacaddress>" Then
                    Exit Do
                ElseIf (InStr(strline, "<R") Or InStr(strline, "<PC") Or InStr(strline, "<SW") Or InStr(strline, "<WS") Or InStr(strline, "<2950")) = 0 Then
                    Dim sr1 As StreamReader
                    ' Here a line containing "<" is a reference marker. Reaching it means the
                    ' accumulated values of the previous record are complete.
                    If InStr(strline, "<") > 0 Then
                        If Trim(strtmp) <> "" Then

                            strtmp = Strings.Left(strtmp, Len(strtmp) - 1)

                            command = New OleDbCommand("insert into " & bgpiptbl & "(" & strqry & ") values(" & strtmp & ")", con)
                            command.ExecuteNonQuery()
                            intinpcnt = 0
                            strvlaue = ""
                            ' The text after "<" without the closing ">" is kept as the reference
                            ' number, so "<3>" gives "3" and "<12>" gives "12". str is reused by
                            ' the next device header line as its dev_no.
                            strvlaue = Mid(strline, 2).TrimEnd(">"c) & ","
                            str = strvlaue
                            str = Strings.Left(str, Len(str) - 1)

                            strtmp = ""
                        Else
                            strvlaue = ""
                            strvlaue = Mid(strline, 2).TrimEnd(">"c) & ","
                            str = strvlaue
                            str = Strings.Left(str, Len(str) - 1)
                        End If

                    Else
                        ' intinpcnt picks the column type for this value, so the values must
                        ' appear in table column order. The counter restarts at 0 after every
                        ' flush.
                        strtable = configstr(strline, ar(intinpcnt))
                        strtmp = strtmp & strtable & ","
                        intinpcnt = intinpcnt + 1

                    End If
                Else

                    ' str holds the latest reference number. A device row whose dev_no already
                    ' exists is not inserted again.
                    command = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & str & " ", con)
                    reader = command.ExecuteReader()
                    ' Removes the first and last characters, so "<R1>" becomes "R1". Appended to a
                    ' strvlaue of "3,", this gives "3,'R1'".
                    strline = Strings.Left(strline, Len(strline) - 1)
                    strline = Strings.Right(strline, Len(strline) - 1)

                    strvlaue = strvlaue & "'" & strline & "'"
                    If reader.HasRows = False Then
                        command = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & strvlaue & ")", con)
                        command.ExecuteNonQuery()
                        strvlaue = ""
                    End If
                    reader.Close()
                End If
            Loop

            Finally
                ' The reader may still be open if an exception occurred mid-loop. Closing sr also
                ' closes fs.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
                sr.Close()
            End Try
        End If
        Call procto_addnexthopdet()

    End Sub
    ''' <summary>
    ''' Fills in next-hop details. For each joined device/interface row whose link device and link
    ''' interface (ordinals 7 and 8) are not "UA", it looks up that neighbour's IP address and mask.
    ''' It then writes them into next_hopip and next_hopmask for this row's interface, storing empty
    ''' values as "UA".
    ''' </summary>
    Private Sub procto_addnexthopdet()
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim recind, ref As Integer
        Dim strintname, strlcdevice, strlcint As String


        Dim imgloc_brck As Integer
        Dim strsubst, lcnexthopip, lcnexthopmask As String
        Dim com1 As OleDbCommand
        Dim r1 As OleDbDataReader
        Dim strLCNXTHPIPADD, STRLCNXTHPMSDADD As String

        ' In SELECT * over the join, the bgpdevtbl columns come first, so ordinal 0 is that
        ' table's first column. It is used as the ref in the update, while ordinals 4, 7 and 8
        ' count across both tables.
        command = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)
        reader = command.ExecuteReader()

        While reader.Read()
            If reader.Item(7) <> "UA" And reader.Item(8) <> "UA" Then
                recind = reader.Item(0)

                strintname = reader.Item(4)
                strlcdevice = reader.Item(7)
                strlcint = reader.Item(8)

                com1 = New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                com1.Parameters.AddWithValue("@dev_name", If(strlcdevice, ""))
                com1.Parameters.AddWithValue("@int_name", If(strlcint, ""))
                ' The neighbour lookup runs while the outer reader is still open on the same
                ' connection.
                r1 = com1.ExecuteReader()
                If r1.HasRows Then
                    r1.Read()
                    strLCNXTHPIPADD = r1.Item(0)
                    STRLCNXTHPMSDADD = r1.Item(1)
                    If strLCNXTHPIPADD = "" Then
                        strLCNXTHPIPADD = "UA"
                    End If
                    If STRLCNXTHPMSDADD = "" Then
                        STRLCNXTHPMSDADD = "UA"
                    End If
                    com1 = New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & recind, con)
                    com1.Parameters.AddWithValue("@next_hopip", strLCNXTHPIPADD)
                    com1.Parameters.AddWithValue("@next_hopmask", STRLCNXTHPMSDADD)
                    com1.Parameters.AddWithValue("@int_name", If(strintname, ""))
                    com1.ExecuteNonQuery()
                End If

                r1.Close()
            End If
        End While

        reader.Close()

    End Sub
    ''' <summary>
    ''' Creates rvblestble with one text column and copies into it every Config_Variable from
    ''' config_template. CREATE TABLE fails if the table exists, which is why delete_tableentries
    ''' drops it earlier in the load sequence.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim imgloc_brck As Integer
        Dim strsubst As String
        Dim com1 As OleDbCommand
        Dim r As OleDbDataReader
        Dim str As String

        Dim c As OleDbCommand = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        Dim rdvblest As Integer = c.ExecuteNonQuery()

        com1 = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        r = com1.ExecuteReader()
        While r.Read()
            str = r.Item(0)
            c = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            c.Parameters.AddWithValue("@Config_Variable", If(str, ""))
            Dim rdvblest1 As Integer = c.ExecuteNonQuery()

        End While
        r.Close()

    End Sub
    ''' <summary>
    ''' Empties the simulator's working tables and drops rvblestble so that
    ''' insertdatato_routervartable can recreate it. DROP TABLE throws when the table is absent, so
    ''' the table must already exist when this runs.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim command As OleDbCommand
        command = New OleDbCommand("DELETE * from device", con)
        Dim res As Integer
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from vlan_info", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from mac_addr", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from port_security", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from int_device", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from int_det", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from eth_iplist", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("DELETE * from sw_riplist", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("delete * from IPV_Info", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("delete * from dhcp_info_tbl", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("delete * from IPV6_rip_info", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        res = command.ExecuteNonQuery()
        command = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        res = command.ExecuteNonQuery()
        Dim c As OleDbCommand = New OleDbCommand("DROP TABLE " & rvblestble, con)
        Dim rdvblest As Integer = c.ExecuteNonQuery()
        c.Dispose()
    End Sub

    ''' <summary>
    ''' Sets the global table-name variables to the default tables. The later load steps build their
    ''' queries from these names.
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
    ''' <summary>
    ''' Returns up to three characters after the last dot. "\labs\ospf1.exp" gives "exp", "a.expx"
    ''' also gives "exp", and a path with no dot gives "".
    ''' </summary>
    Private Function functoret_labpathext(lbpath As String) As String
        Dim pos As Integer
        functoret_labpathext = ""
        pos = InStrRev(lbpath, ".")
        If pos > 0 Then
            functoret_labpathext = Mid(lbpath, pos + 1, 3)
        End If
    End Function
    ''' <summary>
    ''' Works like fetch_labindexfor_labname but reads the global lab_name. No matching row returns
    ''' 0.
    ''' </summary>
    Private Function functoret_labind_forlabname() As Integer
        Dim command As OleDbCommand = New OleDbCommand("select labind from Lab_DemoGUIExercises where labname=?", con)
        command.Parameters.AddWithValue("@labname", If(lab_name, ""))
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim intret As Integer
        If reader.HasRows Then
            reader.Read()
            intret = reader.Item(0)
        End If
        reader.Close()
        functoret_labind_forlabname = intret
    End Function

    ''' <summary>
    ''' Scans load_labs1_demo.txt for the labname line equal to lab_name. It returns the value of
    ''' the first labpath line that follows that match. A missing file, or a match with no labpath
    ''' after it, returns "".
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim blnlabfound As Boolean
        Dim ips() As String
        Dim strline As String
        Dim strval As String = ""
        Dim strline1 As String
        blnlabfound = False
        Dim strfilefullpath As String = gstrpath & "\load_labs1_demo.txt"
        functoret_labpath = ""
        Dim strl As String = ""
        If System.IO.File.Exists(strfilefullpath) = False Then
            Exit Function
        End If

        Dim fs As FileStream = New FileStream(strfilefullpath, FileMode.Open, FileAccess.Read)
        Dim sr As StreamReader = New StreamReader(fs)
        While sr.Peek <> -1

            strline = sr.ReadLine()
            strline = Trim(strline)
            ' A blank line stops the search with a message and returns "". A blank line anywhere
            ' before the matching entry therefore hides that lab.
            If strline = "" Then
                MsgBox("This version doesn't support this lab", MsgBoxStyle.OkOnly, "GNC")
                sr.Close()
                functoret_labpath = strline
                Exit Function
            End If
            ips = Split(strline, "=")
            ips(0) = Trim(ips(0))
            If ips(0) = "labname" Then
                strline1 = Trim(ips(1))
                ' The flag is never cleared, so labpath lines before the match are skipped and the
                ' first one after it is taken.
                If strline1 = lab_name Then
                    blnlabfound = True

                End If
            ElseIf ips(0) = "labpath" Then

                If blnlabfound = True Then
                    strval = Trim(ips(1))
                    Exit While
                Else
                    Continue While
                End If

            End If
        End While
        sr.Close()

        functoret_labpath = strval
    End Function
    ''' <summary>
    ''' For every lab under the section named in strparentnode, deletes its saved configuration and
    ''' applies the same three updates as a single-lab reset, including lab_reset=yes.
    ''' </summary>
    Private Sub proctoreset_labsinsection()
        Dim subnode As TreeNode
        Dim strsubnode As String = ""
        Dim intlabind As Integer = 0
        For Each subnode In trlabexercise.Nodes
            If Trim(subnode.Text) = Trim(strparentnode) Then
                Dim title As String = Trim(subnode.Text)
                For Each updtsubnode As TreeNode In subnode.Nodes
                    strsubnode = updtsubnode.Text
                    strsubnode = Trim(strsubnode)
                    intlabind = fetch_labindexfor_labname(strsubnode)

                    Call fetchconfig_filename_delete(intlabind)

                    Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set last_attempted=No,lab_completed=No,lab_reset=yes,lab_conf_filename='NA' where labind=" & intlabind, con)
                    Dim reader As Integer = command.ExecuteNonQuery()

                    command = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=no where labind=" & intlabind, con)
                    Dim res2 As Integer = command.ExecuteNonQuery()
                    command = New OleDbCommand("update LabDemoGUI_CorAnswers set userans=no where labind=" & intlabind, con)
                    Dim res1 As Integer = command.ExecuteNonQuery()

                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes the saved configuration file named in column ordinal 7 of the lab's row. With no
    ''' row, the name stays "" and the path is the user_guiconf folder itself. File.Exists returns
    ''' False for a folder, so nothing is deleted.
    ''' </summary>
    Private Sub fetchconfig_filename_delete(intlabind As Integer)
        Dim strconfig_filename As String = ""
        Dim strfullpath As String
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & intlabind, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            strconfig_filename = IIf(IsDBNull(reader.Item(7)), "NA", reader.Item(7))
        End If
        reader.Close()
        strfullpath = gstrpath & "\user_guiconf\" & strconfig_filename
        If System.IO.File.Exists(strfullpath) Then
            System.IO.File.Delete(strfullpath)
        End If

    End Sub

    ''' <summary>
    ''' Moves the manual to lab_name's page. It finds the labpath entry after lab_name in
    ''' labs-sim1_demo.txt, takes the second space-separated word of its value and drops that word's
    ''' first character. For a value of "x #ospf1" the destination is "ospf1". When nothing matches,
    ''' "" is passed.
    ''' </summary>
    Private Sub view_labmanual()

        Dim strnamedest As String
        Dim ips() As String
        Dim strline As String
        Dim strline1 As String
        Dim blnlabfound As Boolean

        Dim strfilefullpath As String = ""
        Dim strfilename As String = "labs-sim1_demo.txt"
        strfilefullpath = gstrpath & "\" & strfilename
        blnlabfound = False
        strnamedest = ""

        If System.IO.File.Exists(strfilefullpath) = True Then

            Dim fs As FileStream = New FileStream(strfilefullpath, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            While sr.Peek <> -1

                ips = Split(Trim(sr.ReadLine()), "=")
                ips(0) = Trim(ips(0))
                If ips(0) = "labname" Then
                    strline1 = Trim(ips(1))
                    If strline1 = lab_name Then
                        blnlabfound = True
                    End If
                ElseIf ips(0) = "labpath" Then

                    If blnlabfound = True Then
                        strnamedest = Trim(ips(1))
                        ' The value must contain at least two space-separated words, or indexing
                        ' Split(...)(1) throws.
                        strnamedest = Mid(Trim(Split(strnamedest, " ")(1)), 2)
                        Exit While
                    Else
                        Continue While
                    End If

                End If
            End While
            sr.Close()
        End If
        adobereader.setNamedDest(strnamedest)

    End Sub

    ''' <summary>
    ''' The current progress is saved before the manual moves to the selected lab.
    ''' </summary>
    Private Sub mnuviewlab_Click(sender As Object, e As EventArgs) Handles mnuviewlab.Click
        Call save_labcompleted()
        Call view_labmanual()

    End Sub

    ''' <summary>
    ''' Switches the simulator to lab_name. If a lab is already loaded, its progress is saved and it
    ''' is remembered as the previous lab, unless it was reset, in which case it is forgotten. A lab
    ''' with a saved attempt resumes from its configuration file, chosen by type. Otherwise the
    ''' default lab file is loaded by type.
    ''' </summary>
    Private Sub mnuloadlab_Click(sender As Object, e As EventArgs) Handles mnuloadlab.Click
        Me.Cursor = Cursors.WaitCursor
        Me.TopMost = True
        If gintlabind <> 0 Then
            ' checkfor_labreset reads gintlabind, which still refers to the outgoing lab at this
            ' point.
            If checkfor_labreset() = False Then
                Call save_labcompleted()
                gintprevlabind = gintlabind
            Else
                gintprevlabind = 0
                gstrprevlabname = ""
                ' The update has no WHERE clause, so the reset flag is cleared on every lab row.
                Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                Dim reader As Integer = command.ExecuteNonQuery()

            End If
        End If

        gintlabcomplete = 0
        intlabattemptedcnt = 0
        gblnlabsuccess = False
        gblnopenexp = False
        Dim labfile As String = ""
        expfilepath = ""

        labfile = functoret_labpath()
        expfilepath = labfile
        gintlabind = functoret_labind_forlabname()
        gstrlabtype = functoret_labtype()
        ' A non-empty result names the saved configuration of an earlier attempt, and that attempt
        ' takes priority over the default lab file.
        Dim strconfigfilename As String = functocheck_labattempted()


        If strconfigfilename <> "" Then
            If gstrlabtype = "ccp" Then
                Me.Cursor = Cursors.WaitCursor
                Call view_labmanual()
                Me.TopMost = False
                Call proctochange_forecolorof_previousnode()


                Call lastattempted_configfile(strconfigfilename)
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub
            ElseIf gstrlabtype = "wlc" Then
                Me.Cursor = Cursors.WaitCursor
                Call view_labmanual()
                Me.TopMost = False
                Call proctochange_forecolorof_previousnode()

                Call proctoloadwlc_lastattemptedconffile(strconfigfilename)
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub

            ElseIf gstrlabtype = "json" Then
                Me.Cursor = Cursors.WaitCursor
                Call view_labmanual()
                Me.TopMost = False
                Call proctochange_forecolorof_previousnode()


                Call proctoloadjson_lastattemptedconffile(strconfigfilename)
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub

            End If

        End If

        ' When the list has no path for this lab, expfilepath falls back to the last successfully
        ' loaded path.
        expfilepath = labfile
        If expfilepath = "" Then
            expfilepath = prev_expfilepath
        End If
        Dim strency As String = ""
        If labfile <> "" Then
            Call view_labmanual()
            Call proctochange_forecolorof_previousnode()
            strency = functoret_labpathext(labfile)
            labfile = gstrpath & labfile
            If System.IO.File.Exists(labfile) = True Then
                If gstrlabtype = "ccp" Then
                    ' This is the same table rebuild sequence as proctoreset_defvalues and
                    ' loadlab_click.
                    current_configfile = labfile
                    Call assigndeftableto_variables()
                    Call delete_tableentries()
                    ReDim ipaddarr(0)
                    ReDim redist_prot(0)
                    Call insertdatato_routervartable()
                    Call delcolumn()
                    Call openfile(labfile)
                    Call fetch_netdesfromfile(labfile)
                    Call subint_fromfile(labfile)
                    Call spanningtreeswmacaddr_fromfile(labfile)

                    Call devcoordinates_fromfile(labfile)
                    Call devconntype_fromfile(labfile)
                    Call bgptableinfo_fromfile(labfile)
                    Call fetch_netdgmpathfromlabpath(labfile)

                    Call fetchthedevusedandind()
                    Call updateintstatefor_pc()
                    Call populate_arptable()

                    Call rempcswitchfrom_inttbl()
                    Call fetchdatafrom_ethiplisttable()
                    Call add_sw_riplist()
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)


                    Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                    Dim reader As Integer = command.ExecuteNonQuery()

                    ' Only the "ccp" branch records prev_expfilepath for the fallback above.
                    prev_expfilepath = expfilepath
                    labfile = ""
                    Me.Cursor = Cursors.Default
                    Me.TopMost = False
                    Exit Sub
                ElseIf gstrlabtype = "wlc" Then
                    Call proctoload_wlcexpfile(labfile)

                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)


                    Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                    Dim reader As Integer = command.ExecuteNonQuery()

                    labfile = ""
                    Me.Cursor = Cursors.Default
                    Me.TopMost = False
                    Exit Sub
                ElseIf gstrlabtype = "json" Then
                    Call proctoload_jsonexpfile(labfile)

                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)


                    Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                    Dim reader As Integer = command.ExecuteNonQuery()

                    labfile = ""
                    Me.Cursor = Cursors.Default
                    Me.TopMost = False
                    Exit Sub

                End If

            Else
                MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub
            End If

        Else
            ' An empty path means the lab is not in load_labs1_demo.txt. gintlabind is cleared
            ' after the previous node is restyled, so the next load has no current lab to save.
            MsgBox("Demo version doesn't support this lab")
            view_labmanual()
            Call proctochange_forecolorof_previousnode()
            gintlabind = 0
            Me.Cursor = Cursors.Default
            Me.TopMost = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns lab_type for lab_name. With no matching row, the result is Nothing, which matches
    ''' none of the "ccp", "wlc" or "json" branches.
    ''' </summary>
    Private Function functoret_labtype() As String
        Dim command As OleDbCommand = New OleDbCommand("select lab_type from Lab_DemoGUIExercises where labname=?", con)
        command.Parameters.AddWithValue("@labname", If(lab_name, ""))
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim strret As String
        If reader.HasRows Then
            reader.Read()
            strret = reader.Item("lab_type")
        End If
        reader.Close()
        functoret_labtype = strret
    End Function
    ''' <summary>
    ''' Reads column ordinal 6 as the reset flag of the currently loaded lab, gintlabind. An index
    ''' with no row gives False.
    ''' </summary>
    Private Function checkfor_labreset() As Boolean
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & gintlabind, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim blnattempt As Boolean
        If reader.HasRows Then
            reader.Read()
            blnattempt = reader.Item(6)

        End If
        reader.Close()
        If blnattempt = True Then
            checkfor_labreset = True
        Else
            checkfor_labreset = False
        End If
    End Function
    ''' <summary>
    ''' Restyles the node of the previously loaded lab, gintprevlabind, from its database state. It
    ''' then calls proctochange_forcolorof_previousnode, which restyles the same node again, expands
    ''' it and clears the previous-lab globals when no lab is loaded.
    ''' </summary>
    Private Sub proctochange_forecolorof_previousnode()
        Dim strlabname As String = ""
        Dim intprevlabind As Integer
        If gintprevlabind <> 0 Then
            intprevlabind = gintprevlabind

            If intprevlabind > 0 And intprevlabind <> 0 Then
                strlabname = fetchlabnameforlabind(intprevlabind)
                strlabname = Trim(strlabname)
                Dim subnode As TreeNode
                For Each subnode In trlabexercise.Nodes

                    Dim childnode As TreeNode
                    For Each childnode In subnode.Nodes
                        If Trim(childnode.Text) = strlabname Then
                            Dim strattempted As String
                            strattempted = check_lab_attempted(intprevlabind)
                            If strattempted = "lc" Then 'completed
                                childnode.ForeColor = Color.LightGreen
                                childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                                childnode.ToolTipText = "Lab has been completed"
                            ElseIf strattempted = "la" Then 'attempted but not completed
                                childnode.ToolTipText = "Lab attempted but not completed"
                                childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                                childnode.ForeColor = Color.Orange
                            ElseIf strattempted = "lna" Then 'not attempted
                                childnode.ForeColor = Color.Black
                                childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                                childnode.ToolTipText = "Lab not attempted"

                            End If
                            If check_lab_bookmarked(intprevlabind) = True Then
                                trlabexercise.BeginUpdate()
                                childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)

                                childnode.ToolTipText = "Lab bookmarked"
                                trlabexercise.EndUpdate()
                            End If

                            Exit For
                        End If

                    Next
                Next

            End If
        End If
        Call proctochange_forcolorof_previousnode()
    End Sub
    ''' <summary>
    ''' The previous lab's name is fetched again for every child node, with one query per node. The
    ''' result is kept in the global gstrprevlabname.
    ''' </summary>
    Private Sub proctochange_forcolorof_previousnode()
        If gintprevlabind <> 0 Then
            Dim subnode As TreeNode
            For Each subnode In trlabexercise.Nodes
                Dim updtsectl = Trim(subnode.Text)
                Dim childnode As TreeNode
                For Each childnode In subnode.Nodes
                    Dim updtlabl = Trim(childnode.Text)
                    gstrprevlabname = fetchlabnameforlabind(gintprevlabind)

                    If updtlabl = Trim(gstrprevlabname) Then

                        Dim strchildnodename As String
                        Dim return_labind As Integer
                        Dim strattempted As String
                        strchildnodename = childnode.Text
                        strchildnodename = Trim(strchildnodename)
                        strattempted = check_lab_attempted(gintprevlabind)
                        If strattempted = "lc" Then 'completed
                            childnode.ForeColor = Color.LightGreen
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                            childnode.ToolTipText = "Lab has been completed"
                        ElseIf strattempted = "la" Then 'attempted but not completed
                            childnode.ToolTipText = "Lab attempted but not completed"
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                            childnode.ForeColor = Color.Orange
                        ElseIf strattempted = "lna" Then 'not attempted
                            childnode.ForeColor = Color.Black
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                            childnode.ToolTipText = "Lab not attempted"
                        End If
                        If check_lab_bookmarked(gintprevlabind) = True Then
                            trlabexercise.BeginUpdate()
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                            childnode.ToolTipText = "Lab bookmarked"

                            trlabexercise.EndUpdate()
                        End If
                        childnode.Expand()
                        ' Both branches leave the inner loop. Clearing the selection lets the
                        ' node's new colour show instead of the selection highlight.
                        If childnode.IsSelected = True Then
                            trlabexercise.SelectedNode = Nothing
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next

            Next
        End If
        ' With no current lab, the previous-lab index and name are forgotten so that later calls
        ' skip the restyling.
        If gintlabind = 0 Then
            gintprevlabind = 0
            gstrprevlabname = ""
        End If

    End Sub
    ''' <summary>
    ''' No matching row returns Nothing. Callers Trim the result, which turns Nothing into "".
    ''' </summary>
    Private Function fetchlabnameforlabind(intlabind As Integer) As String
        Dim command As OleDbCommand = New OleDbCommand("select labname from Lab_DemoGUIExercises where labind=" & intlabind, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim strret As String
        If reader.HasRows Then
            reader.Read()
            strret = reader.Item(0)
        End If
        reader.Close()
        fetchlabnameforlabind = strret
    End Function

    ''' <summary>
    ''' Loads lab_name's default lab file using the same rebuild sequence as mnuloadlab_Click. It
    ''' checks only the ".exp" extension, not the lab type, and shows no message.
    ''' </summary>
    Private Sub loadlab_click()
        Dim labfile As String
        Dim strency As String = ""
        gintlabcomplete = 0
        gblnlabsuccess = False
        gblnopenexp = False
        labfile = ""
        expfilepath = ""
        labfile = functoret_labpath()
        gintlabind = functoret_labind_forlabname()

        expfilepath = labfile
        If labfile <> "" Then
            strency = functoret_labpathext(labfile)
            labfile = gstrpath & labfile
            If System.IO.File.Exists(labfile) = True Then
                If strency = "exp" Then
                    current_configfile = labfile
                    Call assigndeftableto_variables()
                    Call delete_tableentries()
                    ReDim ipaddarr(0)
                    ReDim redist_prot(0)

                    Call insertdatato_routervartable()
                    Call delcolumn()
                    Call openfile(labfile)
                    Call fetch_netdesfromfile(labfile)
                    Call subint_fromfile(labfile)
                    Call spanningtreeswmacaddr_fromfile(labfile)

                    Call devcoordinates_fromfile(labfile)
                    Call devconntype_fromfile(labfile)
                    Call bgptableinfo_fromfile(labfile)
                    Call fetch_netdgmpathfromlabpath(labfile)

                    Call fetchthedevusedandind()
                    Call updateintstatefor_pc()
                    Call populate_arptable()

                    Call rempcswitchfrom_inttbl()
                    Call fetchdatafrom_ethiplisttable()
                    Call add_sw_riplist()
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                    startpmt = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu caption chosen in the right-click handler selects the action: clear or set one
    ''' lab's bookmark, or bookmark or clear every lab in the section named by strparentnode. The
    ''' single-lab cases update the database and then the node's font.
    ''' </summary>
    Private Sub mnubookmarklab_Click(sender As Object, e As EventArgs) Handles mnubookmarklab.Click
        Dim intlabind As Integer = fetch_labindexfor_labname(lab_name)
        Me.TopMost = True
        If mnubookmarklab.Text = "Clear bookmark" Then
            Dim res As MsgBoxResult
            res = MsgBox("Do you want to clear the bookmark ?", MsgBoxStyle.YesNo)
            If res = vbNo Then
                Me.Cursor = Cursors.Default
                Me.TopMost = False
                Exit Sub
            End If
            Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_bookmarked=no where labind=" & intlabind, con)
            Dim command1 As Integer = command.ExecuteNonQuery()
            Call update_nodefont_afterbookmark("cl")
            Me.TopMost = False
        ElseIf mnubookmarklab.Text = "Bookmark lab" Then
            Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_bookmarked=yes where labind=" & intlabind, con)
            Dim command1 As Integer = command.ExecuteNonQuery()
            Call update_nodefont_afterbookmark("bk")
            Me.TopMost = False
        ElseIf mnubookmarklab.Text = "Bookmark all labs" Then
            Call update_tablefor_bookmarked_section()
            Me.TopMost = False
        ElseIf mnubookmarklab.Text = "Clear all bookmarks" Then
            Call update_tablefor_clearedbookmarked_section()
            Me.TopMost = False
        End If
    End Sub
    ''' <summary>
    ''' Clears the bookmark flag of each lab in the section named by strparentnode. Each node is set
    ''' back to a regular font and the section is expanded.
    ''' </summary>
    Private Sub update_tablefor_clearedbookmarked_section()
        Dim subnode As TreeNode
        Dim strsubnode As String = ""
        Dim intlabind As Integer = 0
        For Each subnode In trlabexercise.Nodes
            If Trim(subnode.Text) = Trim(strparentnode) Then
                Dim title As String = Trim(subnode.Text)
                For Each childnode As TreeNode In subnode.Nodes
                    strsubnode = childnode.Text
                    strsubnode = Trim(strsubnode)
                    intlabind = fetch_labindexfor_labname(strsubnode)

                    Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_bookmarked=no where labind=" & intlabind, con)
                    Dim command1 As Integer = command.ExecuteNonQuery()
                    childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                    subnode.Expand()
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' "cl" sets a regular font and "bk" sets a bold font on lab_name's node. Any other code only
    ''' expands the node. The selection is cleared so that the node's own styling is visible.
    ''' </summary>
    Private Sub update_nodefont_afterbookmark(strtmpstat As String)
        For Each subnode As TreeNode In trlabexercise.Nodes
            For Each childnode As TreeNode In subnode.Nodes
                If Trim(childnode.Text) = lab_name Then
                    If strtmpstat = "cl" Then
                        childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                    ElseIf strtmpstat = "bk" Then
                        trlabexercise.BeginUpdate()
                        childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        trlabexercise.EndUpdate()
                    End If
                    childnode.Expand()
                    If childnode.IsSelected = True Then
                        trlabexercise.SelectedNode = Nothing
                        Exit For
                    Else
                        Exit For
                    End If
                End If

            Next

        Next
    End Sub
    ''' <summary>
    ''' Sets the bookmark flag on each lab in the section named by strparentnode. Each node gets a
    ''' bold font and the section is expanded.
    ''' </summary>
    Private Sub update_tablefor_bookmarked_section()
        Dim subnode As TreeNode
        Dim strsubnode As String = ""
        Dim intlabind As Integer = 0
        For Each subnode In trlabexercise.Nodes
            If Trim(subnode.Text) = Trim(strparentnode) Then
                Dim title As String = Trim(subnode.Text)
                For Each childnode As TreeNode In subnode.Nodes
                    strsubnode = childnode.Text
                    strsubnode = Trim(strsubnode)
                    intlabind = fetch_labindexfor_labname(strsubnode)

                    Dim command As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_bookmarked=yes where labind=" & intlabind, con)
                    Dim command1 As Integer = command.ExecuteNonQuery()
                    trlabexercise.BeginUpdate()
                    childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)

                    trlabexercise.EndUpdate()
                    subnode.Expand()
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Restyles the node of the loaded lab, gintlabind, from its database state. It then expands
    ''' the section named in strparentnode, collapsing the selected node for each section before it.
    ''' The form's Activated handler and left clicks on a lab call it.
    ''' </summary>
    Public Sub proctochange_forecolorof_particularnode()

        If gintlabind <> 0 Then
            Dim subnode As TreeNode
            For Each subnode In trlabexercise.Nodes
                Dim updtsectl = Trim(subnode.Text)
                Dim childnode As TreeNode
                For Each childnode In subnode.Nodes
                    Dim updtlabl = Trim(childnode.Text)
                    ' The name of the loaded lab is fetched again for every child node, with one
                    ' query per node.
                    Dim strlabname As String = fetchlabnameforlabind(gintlabind)
                    strlabname = Trim(strlabname)
                    If updtlabl = Trim(strlabname) Then

                        Dim strchildnodename As String
                        Dim return_labind As Integer
                        Dim strattempted As String
                        strchildnodename = childnode.Text
                        strchildnodename = Trim(strchildnodename)


                        strattempted = check_lab_attempted(gintlabind)
                        If strattempted = "lc" Then 'completed
                            childnode.ForeColor = Color.LightGreen
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                            childnode.ToolTipText = "Lab has been completed"
                        ElseIf strattempted = "la" Then 'attempted but not completed
                            childnode.ToolTipText = "Lab attempted but not completed"
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                            childnode.ForeColor = Color.Orange
                        ElseIf strattempted = "lna" Then 'not attempted
                            childnode.ForeColor = Color.Black
                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
                            childnode.ToolTipText = "Lab not attempted"
                        End If
                        If check_lab_bookmarked(gintlabind) = True Then
                            trlabexercise.BeginUpdate()

                            childnode.NodeFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                            childnode.ToolTipText = "Lab bookmarked"
                            trlabexercise.EndUpdate()
                        End If
                        childnode.Expand()
                        If childnode.IsSelected = True Then
                            trlabexercise.SelectedNode = Nothing
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next
            Next
        End If
        Dim trvnode As TreeNode = New TreeNode
        For Each trvnode In trlabexercise.Nodes
            If Trim(trvnode.Text) = Trim(strparentnode) Then
                trlabexercise.SelectedNode = trvnode
                trlabexercise.SelectedNode.Expand()

                Exit Sub
            Else

                If trlabexercise.SelectedNode IsNot Nothing Then
                    trlabexercise.SelectedNode.Collapse()
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' When the File menu opens, "Reset all labs" is enabled only if some row has column ordinal 4
    ''' set. The bookmark items are enabled only if some row has column ordinal 8 set.
    ''' </summary>
    Private Sub mnufile_Click(sender As Object, e As EventArgs) Handles mnufile.Click
        Dim command As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises", con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        Dim blnres As Boolean
        ' The loop stops at the first true value, so the flag stays True. If no row is set, it
        ' ends on the last row's False, and an empty table leaves it False.
        While reader.Read()
            blnres = reader.Item(4)
            If blnres = True Then
                Exit While

            End If
        End While
        reader.Close()

        command = New OleDbCommand("select * from Lab_DemoGUIExercises", con)
        reader = command.ExecuteReader()
        Dim blnbookmark As Boolean
        While reader.Read()
            blnbookmark = reader.Item(8)
            If blnbookmark = True Then
                Exit While

            End If
        End While
        reader.Close()

        If blnres = True Then
            mnuresetalllabs.Enabled = True
        Else
            mnuresetalllabs.Enabled = False
        End If
        If blnbookmark = True Then
            mnuviewbookmarklabs.Enabled = True
            mnuclearbookmarks.Enabled = True
        Else
            mnuviewbookmarklabs.Enabled = False
            mnuclearbookmarks.Enabled = False
        End If

    End Sub
End Class
