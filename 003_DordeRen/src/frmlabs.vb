Imports System.IO.Path
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Public Class frmlabs
    Private strFileToEncrypt As String
    ''' <summary>
    ''' Set by decrypt_pdffile to the path of the encrypted manual just before it is passed to
    ''' EncryptOrDecryptFile as the input file.
    ''' </summary>
    Private strFileToDecrypt As String
    Private strOutputEncrypt As String
    Private strOutputDecrypt As String
    'Setup FileStreams
    Private fsInput As System.IO.FileStream
    ''' <summary>
    ''' The streams are form fields rather than locals. EncryptOrDecryptFile assigns both, uses them
    ''' and closes them within one call, and a later call reassigns them.
    ''' </summary>
    Private fsOutput As System.IO.FileStream
    ''' <summary>
    ''' The PDF viewer ActiveX control. procto_load_themanual creates it and docks it in Panel2.
    ''' Every jump to a lab or section calls setNamedDest on it, so it must exist before any node is
    ''' clicked. A user close detaches and disposes it.
    ''' </summary>
    Private adobereader As AxAcroPDFLib.AxAcroPDF

    ''' <summary>
    ''' Chooses which transform EncryptOrDecryptFile builds over the same key and IV: ActionEncrypt
    ''' gives an encryptor and ActionDecrypt a decryptor.
    ''' </summary>
    Private Enum CryptoAction

        ActionEncrypt = 1

        ActionDecrypt = 2

    End Enum

    ' Activated
    Private Sub frmlabs_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Each time the form is activated, the node of the lab held in gintlabind is repainted so
        ' its colour follows the current database state. This is skipped until some node has been
        ' selected.
        If trlabexercise.SelectedNode Is Nothing = False Then
            proctochange_forecolorof_particularnode()
        End If
    End Sub

    ' Clicing on this form button 
    Private Sub frmlabs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a close started by the user saves the geometry, clears blnlabmanual, tears down the
        ' viewer and deletes the working folder. Closes for any other reason, such as application
        ' exit or Windows shutdown, leave all of these untouched.
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                proctosave_formsettings()
                blnlabmanual = False
                ' The viewer is detached from Panel2 before it is disposed, and both steps happen
                ' before procto_deleteafile removes the working folder.
                Panel2.Controls.Remove(adobereader)
                If adobereader IsNot Nothing Then adobereader.Dispose()
                procto_deleteafile()
        End Select
    End Sub

    ' Loading this form 
    Private Sub frmlabs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here. Saved geometry is applied first. The encrypted manual has to be
        ' decrypted before procto_load_themanual opens it. The tree must be filled from
        ' labs-sim1.txt before procto_changeforecolor_oftreenode can colour its lab nodes from the
        ' database.
        procto_restoreform_settings()
        procto_create_directory()
        'decrypting the file based on the password 
        decrypt_pdffile()
        'populate the labs to treeview control based on the number of labs
        proctoadd_labnametotreeviewcontrol()
        'Read the pdf file based on the selection of the labexercise
        procto_load_themanual()
        'Changing the forecolor of the treeview node based on the checking whether the lab has been attempted or not
        procto_changeforecolor_oftreenode()
        ' collapse the parent nodes
        trlabexercise.CollapseAll()
    End Sub

    'It will delete the decrypted file 
    Private Sub procto_deleteafile()
        Try
            ' Deletes, recursively with all its contents, the folder that procto_create_directory
            ' makes under the common application data folder. Any failure, for example a file
            ' still in use, is shown in a message box and not rethrown.
            Dim strdrypathfile As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna"
            If IO.Directory.Exists(strdrypathfile) Then
                IO.Directory.Delete(strdrypathfile, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ' Create a directory
    Private Sub procto_create_directory()
        ' Creates the working folder under the common application data folder when it is missing.
        ' The same path expression is repeated in procto_deleteafile, so both must be changed
        ' together.
        If Not System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna") Then
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\netsimwdesforccna")
        End If
    End Sub

    ' decrypting the data file 
    Private Sub decrypt_pdffile()
        ' Derives the key and IV from one password, then decrypts the stored .encrypt manual from
        ' gstrpath into the PDF under gstrpath1 that procto_load_themanual opens. The output file
        ' is rewritten on every load of the form.
        Dim strpdffilename As String, bytKey() As Byte, bytIV() As Byte
        strpdffilename = gstrpath1 & "\CalranexCP-Manual.pdf"
        ' The key is 32 bytes and the IV 16 bytes. Both come from fresh Rfc2898DeriveBytes
        ' generators with the same password and salt, so every run reproduces the exact bytes
        ' needed to decrypt the file.
        bytKey = CreateKey("PDF-PASSWORD-PLACEHOLDER")
        bytIV = CreateIV("PDF-PASSWORD-PLACEHOLDER")

        strFileToDecrypt = gstrpath & "\CalranexCP-Manual_pdf.encrypt"
        EncryptOrDecryptFile(strFileToDecrypt, strpdffilename, bytKey, bytIV, CryptoAction.ActionDecrypt)

    End Sub

    ''' <summary>
    ''' Streams the whole input file through a Rijndael transform into the output file, up to 4096
    ''' bytes at a time. Decrypting needs the key and IV that encrypted the file. A wrong key or a
    ''' damaged file makes the final padding check fail, typically as a CryptographicException when
    ''' the crypto stream is closed, and nothing in this method catches it.
    ''' </summary>
    Private Sub EncryptOrDecryptFile(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal bytKey() As Byte, ByVal bytIV() As Byte, ByVal Direction As CryptoAction)
        fsInput = New System.IO.FileStream(strInputFile, IO.FileMode.Open, IO.FileAccess.Read)
        ' OpenOrCreate keeps an existing file's bytes, so SetLength(0) truncates it. Without that,
        ' a result shorter than the old file would leave stale bytes at its end.
        fsOutput = New System.IO.FileStream(strOutputFile, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        fsOutput.SetLength(0) 'make sure fsOutput is empty
        'Declare variables for encrypt/decrypt process
        Dim bytBuffer(4096) As Byte 'holds a block of bytes for processing
        Dim lngBytesProcessed As Long = 0 'running count of bytes processed
        ' The loop is driven by the input length rather than by Read returning 0. The running
        ' total must reach exactly this value for the loop to end.
        Dim lngFileLength As Long = fsInput.Length 'the input file's length
        Dim intBytesInCurrentBlock As Integer 'current bytes being processed
        'Establish encrypt/decrypt streams
        Dim csCryptoStream As CryptoStream = Nothing
        ' RijndaelManaged defaults to a 128-bit block in CBC mode with PKCS7 padding. The 16-byte
        ' IV therefore matches the block size, and the 32-byte key selects 256-bit keys.
        Dim rjndl As RijndaelManaged = New RijndaelManaged
        Select Case Direction
            Case CryptoAction.ActionEncrypt
                ' In both directions the crypto stream wraps fsOutput in write mode. Plain bytes
                ' read from fsInput go in and the transformed bytes land in the output file.
                csCryptoStream = New CryptoStream(fsOutput, rjndl.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)
            Case CryptoAction.ActionDecrypt
                csCryptoStream = New CryptoStream(fsOutput, rjndl.CreateDecryptor(bytKey, bytIV), CryptoStreamMode.Write)
        End Select
        ''start encrypt/decrypt process (Read fsInput as we write to csCryptoStream)
        While lngBytesProcessed < lngFileLength
            ' Worked example: a 10,000-byte input is read as 4096, 4096 and 1808 bytes. The loop
            ' runs three times and stops when lngBytesProcessed reaches 10,000.
            intBytesInCurrentBlock = fsInput.Read(bytBuffer, 0, 4096)
            csCryptoStream.Write(bytBuffer, 0, intBytesInCurrentBlock)
            lngBytesProcessed = lngBytesProcessed + CLng(intBytesInCurrentBlock)
        End While

        'close CryptoStream and FileStreams
        csCryptoStream.Close()
        ' The crypto stream was closed first. That writes the final block, adding padding on
        ' encrypt and stripping it on decrypt, and also closes fsOutput beneath it, so closing
        ' fsOutput again has no further effect.
        fsInput.Close()
        fsOutput.Close()
    End Sub

    ''' <summary>
    ''' Turns a password into a 16-byte initialization vector with PBKDF2, using the ASCII bytes of
    ''' the salt and the class's default iteration count. The same inputs always give the same
    ''' bytes.
    ''' </summary>
    Private Function CreateIV(ByVal strPassword As String) As Byte()
        Dim strSalt As String = "SALT-PLACEHOLDER", bytSalt() As Byte, DB As Rfc2898DeriveBytes, bytIV() As Byte
        bytSalt = System.Text.Encoding.ASCII.GetBytes(strSalt) 'convert string salt to byte array
        DB = New Rfc2898DeriveBytes(strPassword, bytSalt) 'Initialize the password-derived byte generator
        bytIV = DB.GetBytes(16) 'Create an (AES) compliant initialization vector
        Return bytIV
    End Function

    ''' <summary>
    ''' Uses the same derivation as CreateIV but takes 32 bytes. Each call starts a new generator
    ''' from the same password and salt, so the first 16 bytes here are the same bytes CreateIV
    ''' returns.
    ''' </summary>
    Private Function CreateKey(ByVal strPassword As String) As Byte()


        Dim strSalt As String = "SALT-PLACEHOLDER", bytSalt() As Byte, DB As Rfc2898DeriveBytes, bytKey() As Byte

        bytSalt = System.Text.Encoding.ASCII.GetBytes(strSalt) 'convert string salt to byte array
        DB = New Rfc2898DeriveBytes(strPassword, bytSalt) 'Initialize the password-derived byte generator
        bytKey = DB.GetBytes(32) 'Create an (AES) compliant key
        Return bytKey
    End Function

    ''' <summary>
    ''' Writes the window geometry to the per-user VB settings store that
    ''' procto_restoreform_settings reads back. Max=2 marks a maximized window and leaves the
    ''' previously saved bounds in place. Max=0 stores the normal bounds. A minimized window writes
    ''' nothing.
    ''' </summary>
    Private Sub proctosave_formsettings()
        If WindowState = FormWindowState.Maximized Then
            SaveSetting("DordeRen", "frmlabs", "Max", 2)
        ElseIf WindowState = FormWindowState.Normal Then
            SaveSetting("DordeRen", "frmlabs", "Left", Left)
            SaveSetting("DordeRen", "frmlabs", "Top", Top)
            SaveSetting("DordeRen", "frmlabs", "Width", Width)
            SaveSetting("DordeRen", "frmlabs", "Height", Height)
            SaveSetting("DordeRen", "frmlabs", "Max", 0)
        End If
    End Sub

    'To restore the form settings
    Private Sub procto_restoreform_settings()
        ' Reads back what proctosave_formsettings stored. With nothing saved yet (Max empty) or
        ' Max=1, the designer layout stays. Max=2 maximizes. Otherwise the saved strings are
        ' converted implicitly to integers: Left "120", Top "80", Width "900" and Height "600"
        ' place the form at 120,80 with a size of 900 by 600.
        Dim strleft As String, strtop As String, strwidth As String, strheight As String, strmax As String
        strleft = GetSetting("DordeRen", "frmlabs", "Left", "")
        strtop = GetSetting("DordeRen", "frmlabs", "Top", "")
        strwidth = GetSetting("DordeRen", "frmlabs", "Width", "")
        strheight = GetSetting("DordeRen", "frmlabs", "Height", "")
        strmax = GetSetting("DordeRen", "frmlabs", "Max", "")
        If strmax = "" Then
            Exit Sub
        End If
        If strmax = 2 Then
            WindowState = FormWindowState.Maximized
        ElseIf strmax = 1 Then
            Exit Sub
        ElseIf strleft = "" And strtop = "" And strwidth = "" And strheight = "" Then
            Exit Sub
        Else
            Left = strleft
            Top = strtop
            Width = strwidth
            Height = strheight
        End If
    End Sub

    'adding the name of the lab to treeview control using the labs.txt file
    Private Sub proctoadd_labnametotreeviewcontrol()
        ' Builds the two-level tree from labs-sim1.txt. A "sectionname=" line adds a root node.
        ' "NumberOfLabs=" sets how many labs a section may list. Each "labname=" line adds a child
        ' under the newest section until that limit is reached. Example: NumberOfLabs=2 followed
        ' by labname lines A, B and C under one section gives children A and B, and C is dropped.
        Dim strfilename As String = "", intnooflabs As Integer = 0, intcntlab As Integer = 0
        Dim strfilen As String, strline As String
        strfilen = "labs-sim1.txt"
        strline = ""
        strfilename = gstrpath & "\" & strfilen
        Dim strsplitarr() As String, trchildnode As TreeNode
        Dim intcnt As Integer = 0
        If IO.File.Exists(strfilename) Then
            Dim fs As New IO.FileStream(strfilename, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(fs)
            Do While sr.Peek <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                ' Keys are compared after trimming, but values keep any space that follows "=".
                ' The rest of the form therefore trims node text before every comparison or
                ' lookup.
                strsplitarr = Split(strline, "=")
                strsplitarr(0) = Trim(strsplitarr(0))

                If strsplitarr(0) = "sectionname" Then
                    ' Resetting the per-section count lets each section list up to the limit.
                    ' intnooflabs itself is not reset, so its value carries into later sections
                    ' until another NumberOfLabs line appears. A labname read while the limit is
                    ' still 0 is skipped.
                    intcntlab = 0
                    intcnt = intcnt + 1
                    trlabexercise.Nodes.Add(strsplitarr(1))
                ElseIf strsplitarr(0) = "NumberOfLabs" Then
                    intnooflabs = CInt(strsplitarr(1))
                ElseIf strsplitarr(0) = "labname" And intcntlab < intnooflabs Then
                    ' intcnt counts the sections added so far, so intcnt - 1 is the index of the
                    ' newest root node.
                    trchildnode = trlabexercise.Nodes(intcnt - 1)
                    trchildnode.Nodes.Add(strsplitarr(1))
                    intcntlab = intcntlab + 1
                End If
            Loop
            sr.Close()
        End If
    End Sub

    'To load the pdf file
    Private Sub procto_load_themanual()
        ' Creates the viewer, docks it to fill Panel2 and opens the decrypted manual at its first
        ' page. CreateControl forces the ActiveX control into existence before LoadFile is called
        ' on it. Only COM errors are caught and shown; any other exception propagates to
        ' frmlabs_Load.
        Try
            adobereader = New AxAcroPDFLib.AxAcroPDF()
            Panel2.Controls.Add(adobereader)
            adobereader.Visible = True
            adobereader.Dock = DockStyle.Fill
            adobereader.CreateControl()
            adobereader.LoadFile(gstrpath1 & "\CalranexCP-Manual.pdf")
            adobereader.gotoFirstPage()
            adobereader.Refresh()
        Catch ex As COMException
            MsgBox(ex.Message)
        End Try
    End Sub

    'Returns the bookmark name 
    Private Function functoretbookmarkname(ByVal labname As String) As String
        ' Maps a section title, compared exactly after trimming, to a named destination in the
        ' manual for setNamedDest. For example, "OSPF" gives "OSPFMain". Spelling and case must
        ' match the sectionname values in labs-sim1.txt. A title with no branch returns Nothing.
        labname = Trim(labname)
        Dim bookmarkn As String
        If labname = "Router IOS Fundamentals" Then
            bookmarkn = "RoutingIOS"
        ElseIf labname = "Routing Fundamentals Labs" Then
            bookmarkn = "RFMain"
        ElseIf labname = "RIP/EIGRP Routing Scenarios" Then
            bookmarkn = "RIPMain"
        ElseIf labname = "OSPF" Then
            bookmarkn = "OSPFMain"
        ElseIf labname = "Access -Lists" Then
            bookmarkn = "ACLMain"
        ElseIf labname = "Exercises on DHCP" Then
            bookmarkn = "DHCPMain"
        ElseIf labname = "Frame-Relay" Then
            bookmarkn = "FRMain"
        ElseIf labname = "Exercises on MPLS" Then
            bookmarkn = "mplslabs"
        ElseIf labname = "NAT" Then
            bookmarkn = "natlabs"
        ElseIf labname = "Exercises on IPv6" Then
            bookmarkn = "ipv6labs"
        ElseIf labname = "Exercises on IPv6 Routing Protocols" Then
            bookmarkn = "ipv6rplabs"
        ElseIf labname = "Exercises on BGP" Then
            bookmarkn = "bgplabs"
        ElseIf labname = "Exercises on Route Redistribution" Then
            bookmarkn = "routeredistlabs"
        ElseIf labname = "Switch Fundamentals" Then
            bookmarkn = "swfundlabs"
        ElseIf labname = "Spanning Tree Protocol" Then
            bookmarkn = "stplabs"
        ElseIf labname = "Switch Configuration and VLAN" Then
            bookmarkn = "vlanlabs"
        ElseIf labname = "Exercises on HSRP" Then
            bookmarkn = "HSRPMain"
        ElseIf labname = "Exercises on VPN(Virtual Private Network)" Then
            bookmarkn = "VPNMain"
        ElseIf labname = "Exercises on Wireless Controller" Then
            bookmarkn = "wlcmain"
        ElseIf labname = "Exercises on JSON" Then
            bookmarkn = "jsonmain"
        End If
        Return bookmarkn
    End Function

    'It will call procedure to do the selected action
    'First it will check for right click.
    'Right click is used for showing the popup menu list depending upon whether the lab is attempted or not
    Private Sub trlabexercise_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trlabexercise.NodeMouseClick
        ' While blnisfrunning is True, every tree click is refused with a message. Otherwise the
        ' clicked node is selected and focused, and its text is kept in strparentnode before
        ' branching on the mouse button.
        If blnisfrunning = False Then
            Dim strsectionname As String
            Dim strnodelabname As String = ""
            trlabexercise.SelectedNode = e.Node
            trlabexercise.Select()
            strparentnode = e.Node.Text
            ' Right-click on a lab (child) node sets up the popup for that single lab. The item
            ' texts set here are also modes: mnuresetlabs_Click and mnubookmarklab_Click branch on
            ' these exact strings, so both sides must be kept identical.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim p As Point = New Point(e.X, e.Y)
                If e.Node.Parent Is Nothing = False Then
                    strparentnode = e.Node.Parent.Text
                    lab_name = e.Node.Text
                    lab_name = Trim(lab_name)
                    mnuviewlab.Enabled = True
                    mnuloadlab.Enabled = True
                    mnuresetlabs.Enabled = True
                    mnubookmarklab.Enabled = True
                    ' Reset is offered only for light green or orange labs. Those are the colours
                    ' the repaint routines use for the "lc" and "la" states, so a black,
                    ' not-attempted lab has nothing to reset.
                    If e.Node.ForeColor = System.Drawing.Color.LightGreen Or e.Node.ForeColor = System.Drawing.Color.Orange Then
                        mnuresetlabs.Enabled = True
                        mnuresetlabs.Text = "Reset the lab to default values"
                    Else
                        mnuresetlabs.Enabled = False
                        mnuresetlabs.Text = "Reset the lab to default values"
                    End If
                    ' check_labisbookmarked uses lab_name, which was set just above, so the toggle
                    ' text reflects the lab that was clicked.
                    If check_labisbookmarked() = True Then
                        mnubookmarklab.Text = "Clear bookmark"
                    Else
                        mnubookmarklab.Text = "Bookmark lab"
                    End If
                    ' The menu opens at the click point in tree coordinates. The clicked node is
                    ' selected and focused again once the menu has been shown.
                    popupmenu.Show(Me.trlabexercise, p)
                    trlabexercise.SelectedNode = e.Node
                    trlabexercise.Select()
                ElseIf e.Node.Parent Is Nothing Then
                    strparentnode = e.Node.Text
                    mnuviewlab.Enabled = False
                    mnuloadlab.Enabled = False
                    mnuresetlabs.Text = "Reset all labs"
                    mnubookmarklab.Text = "Bookmark all labs"
                    If parentnode_checkforbookmark() = True Then
                        mnubookmarklab.Text = "Clear all bookmarks"
                    Else
                        mnubookmarklab.Text = "Bookmark all labs"
                    End If
                    If parentnode_checkforreset() = True Then
                        mnuresetlabs.Enabled = True
                    Else
                        mnuresetlabs.Enabled = False
                    End If
                    popupmenu.Show(Me.trlabexercise, p)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                ' Left-click on a lab first repaints the currently loaded lab and sets lab_name.
                ' It then opens frmviewandloadlab modally. After that dialog closes, the manual
                ' jumps to this lab's destination and the previously loaded lab's node is
                ' repainted.
                If e.Node.Parent Is Nothing = False Then
                    proctochange_forecolorof_particularnode()
                    strparentnode = e.Node.Parent.Text
                    lab_name = e.Node.Text
                    lab_name = Trim(lab_name)
                    Dim frmviewandload As frmviewandloadlab = New frmviewandloadlab
                    frmviewandload.ShowDialog()
                    Me.Cursor = Cursors.Default
                    view_labmanual()
                    proctochange_forecolorof_previousnode()

                ElseIf e.Node.Parent Is Nothing Then
                    ''' When the cursor is on the parent node then it will display the contents of that particular section
                    Dim strbookmarkname As String
                    ' Left-click on a section jumps the manual to the named destination that
                    ' functoretbookmarkname gives for the section title. A title with no mapping
                    ' passes Nothing to setNamedDest.
                    Dim strselectedlab As String = e.Node.Text
                    strbookmarkname = functoretbookmarkname(strselectedlab)
                    adobereader.setNamedDest(strbookmarkname)
                Else
                End If
            End If
        Else
            MsgBox("Please close the opened form before running lab manual")
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any lab in the section named by strparentnode is "lc" or "la". Exit
    ''' For leaves only the inner loop; the outer loop keeps going, but the other sections do not
    ''' match the name. An empty section, or one whose labs are all unattempted, returns False.
    ''' </summary>
    Private Function parentnode_checkforreset() As Boolean
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", intlabind As Integer = 0, strlabattempted As String
        Dim blnresult As Boolean = False

        For Each trchildnode In trlabexercise.Nodes()
            If (Trim(trchildnode.Text) = Trim(strparentnode)) Then
                strsubnode = trchildnode.Text
                strsubnode = Trim(strsubnode)
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    strnode = trsubnode.Text
                    strnode = Trim(strnode)
                    intlabind = fetch_labindexfor_labname(strnode)
                    strlabattempted = check_lab_attempted(intlabind)
                    If strlabattempted = "lc" Or strlabattempted = "la" Then
                        blnresult = True

                        Exit For
                    End If
                Next trsubnode

            End If
        Next trchildnode
        Return blnresult
    End Function
    ''' <summary>
    ''' Runs the same section scan as parentnode_checkforreset but tests the bookmark flag. Its
    ''' result decides whether the section menu offers "Clear all bookmarks" or "Bookmark all labs".
    ''' </summary>
    Private Function parentnode_checkforbookmark() As Boolean
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", intlabind As Integer = 0
        Dim blnresult As Boolean = False
        For Each trchildnode In trlabexercise.Nodes()
            If (Trim(trchildnode.Text) = Trim(strparentnode)) Then
                strsubnode = trchildnode.Text
                strsubnode = Trim(strsubnode)
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    strnode = trsubnode.Text
                    strnode = Trim(strnode)
                    intlabind = fetch_labindexfor_labname(strnode)
                    If check_lab_bookmarked(intlabind) = True Then
                        blnresult = True
                        Exit For
                    End If
                Next trsubnode

            End If
        Next trchildnode
        Return blnresult
    End Function

    'It will return whether the lab is boomarked or not
    Private Function check_labisbookmarked() As Boolean
        ' Looks up the index for lab_name and reads the bookmark flag at column position 8 of that
        ' Lab_GUIExercises row. When no row exists the flag stays False. The result is the same as
        ' check_lab_bookmarked for that index.
        Dim labindex As Integer
        labindex = fetch_labindexfor_labname(lab_name)
        Dim objcmd_label As OleDbCommand = New OleDbCommand("select * from Lab_GUIExercises where labind=" & labindex, con)
        Dim objdr_label As OleDbDataReader = objcmd_label.ExecuteReader
        Dim blnbookmark As Boolean
        If objdr_label.HasRows = True Then
            objdr_label.Read()
            blnbookmark = objdr_label.Item(8)
        End If
        objdr_label.Close()
        If blnbookmark = True Then
            Return True
        Else
            Return False
        End If
    End Function
    'Close the labs form
    Private Sub mnuexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

    'It will reset all the labs back to default values
    Private Sub mnuresetalllabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuresetalllabs.Click
        ' Resets every lab in the table, not just one section. Config files are deleted first
        ' because proctodelete_configfiles reads their names from column 7. The update below
        ' overwrites that column with 'NA', so running the update first would lose the names and
        ' leave the files on disk.
        Dim strresult As String
        strresult = MsgBox("Do you want to reset all the labs?", MsgBoxStyle.YesNo)
        If strresult = MsgBoxResult.No Then
            TopMost = False
            Exit Sub
        End If
        proctodelete_configfiles() 'delete the user guiconf files
        Dim objcmd_resetlabs As OleDbCommand = New OleDbCommand("update Lab_GUIExercises set last_attempted=No,lab_completed=No," & _
                                                         "lab_conf_filename='NA'", con)
        objcmd_resetlabs.ExecuteNonQuery()
        'To reset the lab global variables to default.
        gintlabcomplete = 0
        gintlabind = 0
        gblnlabsuccess = False

        'To reset all labanswers to default.
        update_labanswers_todef()
        'To reset all the labnames forecolor in the treeview control
        procto_changeforecolor_oftreenode()
        TopMost = False
    End Sub

    ' To delete all the config files for the lab path in the user_guiconf folder
    Private Sub proctodelete_configfiles()
        ' Walks every row of Lab_GUIExercises and deletes the file named in column position 7 from
        ' the user_guiconf folder under gstrpath. A null name becomes "NA", and a name with no
        ' matching file is skipped.
        Dim objcmd_labs As OleDbCommand = New OleDbCommand("select * from Lab_GUIExercises", con)
        Dim objdr_labs As OleDbDataReader = objcmd_labs.ExecuteReader
        Dim strfile As String
        While objdr_labs.Read = True
            Dim strlabfile, strpath_guiconf As String
            strlabfile = IIf(IsDBNull(objdr_labs.Item(7)), "NA", objdr_labs.Item(7))
            strpath_guiconf = gstrpath & "\user_guiconf\" & strlabfile
            If System.IO.File.Exists(strpath_guiconf) = True Then
                System.IO.File.Delete(strpath_guiconf)
            End If
        End While
        objdr_labs.Close()
    End Sub

    ' To update the table Lab_GUIAnswers and LabGUI_CorAnswers back to the default values
    Private Sub update_labanswers_todef()
        ' Clears the answer state of every lab in both answer tables. Unlike the per-lab reset in
        ' mnuresetlabs_Click, neither statement has a labind filter.
        Dim objcmd_answers As OleDbCommand = New OleDbCommand("update Lab_GUIAnswers set labsuccess=no ", con)
        objcmd_answers.ExecuteNonQuery()
        objcmd_answers = New OleDbCommand("update LabGUI_CorAnswers set userans=no ", con)
        objcmd_answers.ExecuteNonQuery()
    End Sub

    ' To change the forecolor based on the  value of the lab_completed and lab_attempted column
    ' in table Lab_GUIExercises
    'Green indicates the lab has been completed
    'Orange Indicates the lab is attempted but not completed
    'Black Indicates the lab has not been attempted
    Private Sub procto_changeforecolor_oftreenode()
        ' Repaints every lab node from the database. "lc" gives light green, "la" orange and "lna"
        ' black, each in a regular 10-point font with a matching tooltip. A bookmark then
        ' overrides the font to bold and replaces the tooltip. The section nodes themselves are
        ' never recoloured.
        Dim lb As TreeNodeCollection = trlabexercise.Nodes()
        For Each TNode As TreeNode In lb
            For Each trsubnode As TreeNode In TNode.Nodes()
                Dim strchildlab As String
                Dim intlabind As Integer
                Dim strattemptstatus As String
                strchildlab = trsubnode.Text
                strchildlab = Trim(strchildlab)
                ' Painting goes through SelectedNode, so each lab becomes the selection while it
                ' is painted. After this loop the selection rests on the last lab of the last
                ' section.
                trlabexercise.SelectedNode = trsubnode
                trlabexercise.ShowNodeToolTips = True
                intlabind = fetch_labindexfor_labname(strchildlab)
                ' Two queries run per lab: one for the index and one for the status. A status
                ' outside the three codes leaves that node's colour, font and tooltip as they
                ' were.
                strattemptstatus = check_lab_attempted(intlabind)
                'Checking whether the lab has been attempted

                If strattemptstatus = "lc" Then
                    trlabexercise.SelectedNode.ForeColor = System.Drawing.Color.LightGreen
                    trlabexercise.SelectedNode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                                    10.0!, System.Drawing.FontStyle.Regular)
                    trlabexercise.SelectedNode.ToolTipText = "Lab has been completed"
                ElseIf strattemptstatus = "la" Then
                    trlabexercise.SelectedNode.ToolTipText = "Lab attempted but not completed"
                    trlabexercise.SelectedNode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                                         10.0!, System.Drawing.FontStyle.Regular)
                    trlabexercise.SelectedNode.ForeColor = System.Drawing.Color.Orange

                ElseIf strattemptstatus = "lna" Then
                    trlabexercise.SelectedNode.ForeColor = System.Drawing.Color.Black
                    trlabexercise.SelectedNode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                           10.0!, System.Drawing.FontStyle.Regular)
                    trlabexercise.SelectedNode.ToolTipText = "Lab not attempted"
                End If

                Dim blnbookmark As Boolean
                blnbookmark = check_lab_bookmarked(intlabind)
                ' The bookmark check runs after the status colouring, so bold always wins over the
                ' regular font set just above.
                If blnbookmark = True Then
                    trlabexercise.BeginUpdate()
                    trlabexercise.SelectedNode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                           10.0!, System.Drawing.FontStyle.Bold)
                    trlabexercise.SelectedNode.ToolTipText = "Lab bookmarked"
                    trlabexercise.EndUpdate()
                End If
            Next
        Next
        ' Collapses everything, then expands the section whose trimmed text matches strparentnode
        ' and stops there. For each section before it, the current selection is collapsed and the
        ' section is searched for lab_name. A match selects and expands that lab, and the outer
        ' loop then goes on to later sections.
        trlabexercise.CollapseAll()
        Dim trchildnode1 As New TreeNode()
        For Each trchildnode As TreeNode In trlabexercise.Nodes()

            If (Trim(trchildnode.Text) = Trim(strparentnode)) Then
                trlabexercise.SelectedNode = trchildnode
                trlabexercise.SelectedNode.Expand()
                Exit For
            Else
                ' At the first pass, SelectedNode is the last lab painted above; later passes
                ' collapse whatever the previous pass left selected.
                trlabexercise.SelectedNode.Collapse()
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    Dim strchildlab As String
                    strchildlab = trsubnode.Text
                    strchildlab = Trim(strchildlab)
                    If strchildlab = lab_name Then
                        trlabexercise.SelectedNode = trsubnode
                        trlabexercise.SelectedNode.Expand()
                        Exit For
                    End If

                Next
            End If
            
        Next
    End Sub

    'To check whether the lab is bookmarked or not and return true or false
    Private Function check_lab_bookmarked(ByVal intlabind As Integer) As Boolean
        ' Reads the bookmark flag at column position 8 for the given index. An index of 0, or any
        ' index without a row, yields False.
        Dim objcmd_check As OleDbCommand = New OleDbCommand("select * from Lab_GUIExercises where labind=" & intlabind, con)
        Dim objdr_check As OleDbDataReader = objcmd_check.ExecuteReader()
        Dim blnbookmark As Boolean
        If objdr_check.HasRows = True Then
            objdr_check.Read()
            blnbookmark = objdr_check.Item(8)
        End If
        objdr_check.Close()
        If blnbookmark = True Then
            Return True
        Else
            Return False
        End If
    End Function

    'It will fetch the lab index for the specified lab name
    Private Function fetch_labindexfor_labname(ByVal strsubnode As String) As Integer
        ' Maps a lab's name to its labind with a parameterized query. A name that is not in the
        ' table returns 0, the Integer default. A Nothing name is sent as an empty string.
        Dim intlabind As Integer
        Dim objcmd_label As OleDbCommand = New OleDbCommand("select labind from Lab_GUIExercises where labname=?", con)
        objcmd_label.Parameters.AddWithValue("@labname", If(strsubnode, ""))
        Dim objdr_label As OleDbDataReader = objcmd_label.ExecuteReader()
        If objdr_label.HasRows = True Then
            objdr_label.Read()
            intlabind = objdr_label.Item(0)
        End If
        objdr_label.Close()
        Return intlabind
    End Function

    'It will check whether the lab is attempted or not. Then will return whether lab is attempted or not to complete the lab
    'or attempted but not completed or not attempted.
    Private Function check_lab_attempted(ByVal intlabind As Integer) As String
        ' Combines the flags at column positions 4 (attempted) and 5 (completed) into a status
        ' code. Both True gives "lc", attempted only gives "la", and neither gives "lna". A
        ' missing row reads as neither and gives "lna". Completed without attempted matches no
        ' branch, so the function ends without one of these codes.
        Dim blncompleted, blnlastatt As Boolean
        Dim objcmd_label As OleDbCommand = New OleDbCommand("select * from Lab_GUIExercises where labind=" & intlabind, con)
        Dim objdr_label As OleDbDataReader = objcmd_label.ExecuteReader
        If objdr_label.HasRows = True Then
            objdr_label.Read()
            blnlastatt = objdr_label.Item(4)
            blncompleted = objdr_label.Item(5)
        End If
        objdr_label.Close()
        If blnlastatt = True And blncompleted = True Then
            Return "lc"
        ElseIf blnlastatt = True And blncompleted = False Then
            Return "la"
        ElseIf blnlastatt = False And blncompleted = False Then
            Return "lna"
        End If
    End Function

    'To clear all bookmarks
    Private Sub mnuclearbookmarks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuclearbookmarks.Click
        ' Clears the bookmark flag on every lab row, then repaints the whole tree so that bold
        ' fonts and "Lab bookmarked" tooltips go back to the status-based ones.
        Dim objcmd_bookmark As New OleDbCommand("update Lab_GUIExercises set lab_bookmarked=no", con)
        objcmd_bookmark.ExecuteNonQuery()
        procto_changeforecolor_oftreenode()
        TopMost = False
    End Sub

    'To check the bookmarked labs 
    Private Sub mnuviewbookmarklabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuviewbookmarklabs.Click
        ' Gives every lab node a font derived from the tree's own font, bold when bookmarked and
        ' regular otherwise. It then collapses the tree and expands only the sections holding at
        ' least one bold lab.
        Dim lb As TreeNodeCollection = trlabexercise.Nodes()
        trlabexercise.CollapseAll()
        For Each TNode As TreeNode In lb
            For Each trsubnode As TreeNode In TNode.Nodes()
                Dim strchildlab As String
                Dim intlabind As Integer
                strchildlab = trsubnode.Text
                strchildlab = Trim(strchildlab)
                trlabexercise.SelectedNode = trsubnode
                trlabexercise.ShowNodeToolTips = True
                intlabind = fetch_labindexfor_labname(strchildlab)
                If check_lab_bookmarked(intlabind) = True Then
                    trlabexercise.SelectedNode.NodeFont = New System.Drawing.Font(trlabexercise.Font, FontStyle.Bold)
                Else
                    trlabexercise.SelectedNode.NodeFont = New System.Drawing.Font(trlabexercise.Font, FontStyle.Regular)
                End If
            Next
        Next
        trlabexercise.CollapseAll()
        ' This pass reads the style set above, so it relies on every lab node having a NodeFont
        ' from the first pass.
        For Each TNode As TreeNode In lb
            For Each trsubnode As TreeNode In TNode.Nodes()
                ' Exit For stops at the first bold lab, because one is enough to expand its
                ' section.
                If trsubnode.NodeFont.Style = FontStyle.Bold Then
                    TNode.Expand()
                    Exit For
                End If
            Next
        Next
    End Sub

    'It will reset the lab based on which menu item is clicked which is the popup menu from the treeview control
    Private Sub mnuresetlabs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuresetlabs.Click
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", objcmd_sec As OleDbCommand
        Dim intlabind As Integer = 0

        ' Which reset runs depends on the text NodeMouseClick gave the menu item: a single lab or
        ' the whole clicked section. TopMost keeps the form in front while the prompts are shown
        ' and is cleared on every exit path.
        Me.Cursor = Cursors.WaitCursor
        TopMost = True
        If mnuresetlabs.Text = "Reset the lab to default values" Then
            ' The index is looked up before the prompt. fetchconfig_filename_delete must run
            ' before the update below, because it reads the file name from column 7 and the update
            ' replaces that name with 'NA' and sets lab_reset.
            intlabind = fetch_labindexfor_labname(lab_name)
            Dim strresult As String
            strresult = MsgBox("Do you want to reset this lab?", MsgBoxStyle.YesNo)
            If strresult = MsgBoxResult.No Then
                Me.Cursor = Cursors.Default
                TopMost = False
                Exit Sub
            End If
            'To delete the config file for the particular lab index
            fetchconfig_filename_delete(intlabind)
            'reset the labnames forecolor after clicking reset lab
            Dim objcmd_label As OleDbCommand = New OleDbCommand("update Lab_GUIExercises set last_attempted=No,lab_completed=No,lab_reset=yes," & _
                                          "lab_conf_filename='NA' where labind=" & intlabind, con)
            objcmd_label.ExecuteNonQuery()

            objcmd_label = New OleDbCommand("update Lab_GUIAnswers set labsuccess=no where labind=" & intlabind, con)
            objcmd_label.ExecuteNonQuery()

            objcmd_label = New OleDbCommand("update LabGUI_CorAnswers set userans=no where labind=" & intlabind, con)
            objcmd_label.ExecuteNonQuery()
            procto_changeforecolor_oftreenode()
            ' Only when the reset lab is the one currently loaded (gintlabind) are the simulator
            ' tables rebuilt from the lab's original file and the manual repositioned. Resetting
            ' any other lab changes only the database and the tree.
            If intlabind = gintlabind Then
                proctoreset_defvalues()
                view_labmanual()
                MsgBox("Lab has been reset to default values", MsgBoxStyle.OkOnly, "Reset Lab")
            Else
                MsgBox("Lab has been reset to default values", MsgBoxStyle.OkOnly, "Reset Lab")
            End If

            TopMost = False
            Me.Cursor = Cursors.Default
        ElseIf mnuresetlabs.Text = "Reset all labs" Then
            ' To check whether it is equal to reset all labs then it will go through all the tables and
            ' reset all the labs back to default based on the selection of the labs
            Dim strresult As String
            ' The section reset clears the database state of every lab in strparentnode and then
            ' repaints the tree. It does not reload the simulator, even when the current lab is in
            ' that section.
            strresult = MsgBox("Do you want to reset all labs in this section ?", MsgBoxStyle.YesNo)
            If strresult = MsgBoxResult.No Then
                Me.Cursor = Cursors.Default
                TopMost = False
                Exit Sub
            End If
            proctoreset_labsinsection()
            procto_changeforecolor_oftreenode()
            Me.Cursor = Cursors.Default
            TopMost = False
        End If
    End Sub

    'Reset the default values 
    Private Sub proctoreset_defvalues()

        ' Reloads the selected lab (lab_name) from its original exercise file and discards the
        ' progress globals. The path comes from load_labs1.txt and is relative to gstrpath. Only
        ' files whose extension starts with "exp" are loaded, and they are dispatched on the lab
        ' type stored in the database. An empty path shows the load-failure message.
        Dim strlbpath As String = "", strpathext As String = ""
        gintlabcomplete = 0
        gblnlabsuccess = False
        intlabattemptedcnt = 0
        gblnopenexp = False
        expfilepath = ""
        strlbpath = functoret_labpath()
        gintlabind = functoret_labind_forlabname()
        gstrlabtype = functoret_labtype()
        expfilepath = strlbpath
        If strlbpath <> "" Then
            strpathext = functoret_labpathext(strlbpath)
            ' The stored path is appended directly to gstrpath, so it must carry its own leading
            ' separator, e.g. "\labs\ospf1.exp".
            strlbpath = gstrpath & strlbpath
            If IO.File.Exists(strlbpath) Then
                If strpathext = "exp" Then
                    If gstrlabtype = "ccp" Then
                        current_configfile = strlbpath
                        ' Order matters in this chain. Table names are assigned before
                        ' delete_tableentries drops the router variables table by name, and
                        ' insertdatato_routervartable then creates that table again. The remaining
                        ' calls fill the emptied tables from the same file, BGP data included.
                        assigndeftableto_variables()
                        delete_tableentries()
                        ' The two shared arrays are reset to one empty slot each, not to Nothing.
                        ipaddarr = New String(0) {}
                        redist_prot = New String(0) {}
                        insertdatato_routervartable()
                        delcolumn()
                        openfile(strlbpath)
                        fetch_netdesfromfile(strlbpath)
                        subint_fromfile(strlbpath)
                        spanningtreeswmacaddr_fromfile(strlbpath)
                        devcoordinates_fromfile(strlbpath)
                        devconntype_fromfile(strlbpath)
                        bgptableinfo_fromfile(strlbpath)
                        fetch_netdgmpathfromlabpath(strlbpath)
                        fetchthedevusedandind()
                        updateintstatefor_pc()
                        populate_arptable()
                        rempcswitchfrom_inttbl()
                        fetchdatafrom_ethiplisttable()
                        add_sw_riplist()
                        ' Resets the shared output and prompt variables to their starting values.
                        ' startpmt is set here and in loadlab_click, but not in mnuloadlab_Click.
                        outputdisp = False
                        buffer1 = ""
                        response = "nill"
                        moredisp = False
                        startpmt = True
                    ElseIf gstrlabtype = "wlc" Then
                        ' A "wlc" lab is handed whole to proctoload_wlcexpfile. Other lab types
                        ' are not handled on this path.
                        proctoload_wlcexpfile(strlbpath)
                    End If
                End If
            End If
        Else
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.OkOnly + _
            MsgBoxStyle.Critical, "Load Lab Failure")

        End If

    End Sub

    ''' <summary>
    ''' Loads the BGP section of an exercise file into bgpdevtbl and bgpiptbl. Lines are skipped up
    ''' to "&lt;bgp information&gt;", and the section ends at "&lt;switchmacaddress&gt;". A bare tag
    ''' such as "&lt;3&gt;" starts a new device number. A device tag such as "&lt;R2&gt;" stores
    ''' that device under the number. Each plain line is one column value, converted by configstr,
    ''' and the values gathered since the last number are inserted as one row.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim objdr_frdev As OleDbDataReader
        Dim strline As String, strsplitline() As String
        Dim strtmp As String, strdatatype As String, strfieldtypestr As String = ""
        Dim strquery As String = "", strresultquery As String = "", strreturn As String, intret As Integer, intcnt As Integer
        Dim strfetchvalue As String, strinsertval As String = ""
        Dim objcmd_tbl As OleDbCommand
        Dim strupdate As String
        Dim strnewinsertval As String = ""
        If System.IO.File.Exists(fname) Then
            ' Create an instance of StreamReader to read from a file.
            Dim fs As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(fs)
            Try
            ' When the marker is never found the loop reaches end of file. The loop further down
            ' then reads nothing and no rows are inserted.
            Do While sr.Peek <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                If strline = "<bgp information>" Then
                    Exit Do
                End If
            Loop
            ' Column names and .NET types come from the reader's schema. The names form the insert
            ' column list and the types drive configstr by position. Each record in the file must
            ' therefore supply exactly one value line per column, in table order.
            Dim intcounters As Integer = 0
            Dim inttablind As String = "", strreftblind As String, strfieldvalues As String = ""
            objcmd_tbl = New OleDbCommand("select * from " & bgpiptbl, con)
            objdr_frdev = objcmd_tbl.ExecuteReader
            objdr_frdev.Read()
            intcnt = objdr_frdev.FieldCount - 1
            ReDim strsplitline(intcnt)
            Dim i As Integer
            For i = 0 To intcnt
                strfieldvalues = strfieldvalues & objdr_frdev.GetName(i) & ","
                strsplitline(i) = objdr_frdev.GetFieldType(i).ToString
            Next
            objdr_frdev.Close()
            ' Drops the trailing comma, e.g. "a,b,c," becomes "a,b,c".
            strfieldvalues = Strings.Left(strfieldvalues, Len(strfieldvalues) - 1)
            Dim intcolcnt As Integer = 0
            While sr.Peek <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)

                ' End of section: a pending row is inserted before leaving, so the last record is
                ' not lost.
                If strline = "<switchmacaddress>" And Trim(strtmp) <> "" Then
                    strtmp = Strings.Left(strtmp, Len(strtmp) - 1)
                    objcmd_tbl = New OleDbCommand("insert into " & bgpiptbl & "(" & strfieldvalues & ") values(" & strtmp & ")", con)
                    objcmd_tbl.ExecuteNonQuery()
                    strtmp = ""
                    intcolcnt = 0
                    Exit While
                End If
                If strline = "<switchmacaddress>" Then Exit While

                ' InStr returns a 1-based position or 0. Or-ing the results is nonzero whenever
                ' any device prefix appears anywhere in the line.
                intret = InStr(strline, "<R") Or InStr(strline, "<PC") Or InStr(strline, "<SW") Or _
                    InStr(strline, "<WS") Or InStr(strline, "<2950")
                If intret = 0 Then
                    intret = InStr(strline, "<")
                    If intret > 0 Then
                        ' A new number tag first flushes the values gathered for the previous
                        ' number as one row.
                        If Trim(strtmp) <> "" Then
                            strtmp = Strings.Left(strtmp, Len(strtmp) - 1)
                            objcmd_tbl = New OleDbCommand("insert into " & bgpiptbl & "(" & strfieldvalues & ") values(" & strtmp & ")", con)
                            objcmd_tbl.ExecuteNonQuery()
                            intcolcnt = 0
                            ' Example: "<3>" gives strnewinsertval "3," and strinsertval "3". That
                            ' number becomes dev_no for the next device tag.
                            strnewinsertval = Mid(strline, 2).TrimEnd(">"c) & ","
                            strinsertval = strnewinsertval
                            strinsertval = Strings.Left(strinsertval, Len(strinsertval) - 1)
                            strtmp = ""
                        Else
                            strnewinsertval = Mid(strline, 2).TrimEnd(">"c) & ","
                            strinsertval = strnewinsertval
                            strinsertval = Strings.Left(strinsertval, Len(strinsertval) - 1)
                        End If

                    ElseIf intret = 0 Then
                        ' A plain value line. intcolcnt picks the type of the next column and
                        ' restarts at 0 after each inserted row.
                        strfetchvalue = configstr(strline, strsplitline(intcolcnt))
                        strtmp = strtmp & strfetchvalue & ","
                        intcolcnt = intcolcnt + 1
                    End If
                Else
                    ' Device tag: the brackets are stripped, so "<R2>" becomes "R2". The device is
                    ' inserted under the current number unless a row with that dev_no already
                    ' exists.
                    objcmd_tbl = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & strinsertval & " ", con)
                    objdr_frdev = objcmd_tbl.ExecuteReader
                    strline = Strings.Left(strline, Len(strline) - 1)
                    strline = Strings.Right(strline, Len(strline) - 1)
                    strnewinsertval = strnewinsertval & "'" & strline & "'"
                    If Not objdr_frdev.HasRows Then
                        objcmd_tbl = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & strinsertval & ",?)", con)
                        objcmd_tbl.Parameters.AddWithValue("@dev_name", If(strline, ""))
                        objcmd_tbl.ExecuteNonQuery()
                        strnewinsertval = ""

                    End If
                    objdr_frdev.Close()
                End If
            End While
            Finally
                ' Runs even when an insert throws, so the reader and the file are both released.
                ' The Nothing check covers a failure before any reader was opened.
                If objdr_frdev IsNot Nothing AndAlso Not objdr_frdev.IsClosed Then objdr_frdev.Close()
                'Closing the stream reader
                sr.Close()
            End Try
        End If
        'Add the next hop ip and mask to the table Bgp_ip
        procto_addnexthopdet()
    End Sub

    'To add the next hop ip and address to the table Bgp_ip
    Private Sub procto_addnexthopdet()
        ' For every joined BGP interface row whose neighbour device and interface (positions 7 and
        ' 8) are not "UA", looks up that neighbour interface's IP and mask. They are stored as
        ' this row's next_hopip and next_hopmask. An empty neighbour IP or mask is stored as "UA",
        ' and a neighbour that is not found leaves the row unchanged.
        Dim objcmd_bgpip As OleDbCommand
        Dim objdr_bgpip As OleDbDataReader
        objcmd_bgpip = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & _
            "].[ref] ", con)
        objdr_bgpip = objcmd_bgpip.ExecuteReader()
        While objdr_bgpip.Read
            If (objdr_bgpip.Item(7) <> "UA" And objdr_bgpip.Item(8) <> "UA") Then
                Dim inttbl_ind As Integer, strintname As String, strdevname_next As String, strintname_next As String
                inttbl_ind = objdr_bgpip.Item(0)
                strintname = objdr_bgpip.Item(4)
                strdevname_next = objdr_bgpip.Item(7)
                strintname_next = objdr_bgpip.Item(8)
                ' OleDb binds ? markers by position, in the order the parameters are added. The
                ' dev_name and int_name parameters below must stay in that order.
                objcmd_bgpip = New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & _
                                                bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & _
                                                "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                objcmd_bgpip.Parameters.AddWithValue("@dev_name", strdevname_next)
                objcmd_bgpip.Parameters.AddWithValue("@int_name", strintname_next)
                Dim objdr_bgpip_next As OleDbDataReader = objcmd_bgpip.ExecuteReader
                If objdr_bgpip_next.HasRows = True Then
                    objdr_bgpip_next.Read()
                    Dim strnethopip As String, strnexthopmask As String
                    strnethopip = objdr_bgpip_next.Item(0)
                    strnexthopmask = objdr_bgpip_next.Item(1)
                    If strnethopip = "" Then
                        strnethopip = "UA"
                    End If
                    If strnexthopmask = "" Then
                        strnexthopmask = "UA"
                    End If
                    ' The row being updated is identified by its interface name together with ref
                    ' equal to the device number read from position 0 of the join.
                    objcmd_bgpip = New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & inttbl_ind, con)
                    objcmd_bgpip.Parameters.AddWithValue("@next_hopip", strnethopip)
                    objcmd_bgpip.Parameters.AddWithValue("@next_hopmask", strnexthopmask)
                    objcmd_bgpip.Parameters.AddWithValue("@int_name", strintname)
                    objcmd_bgpip.ExecuteNonQuery()

                End If
                objdr_bgpip_next.Close()
            End If
        End While
        objdr_bgpip.Close()
    End Sub

    'Insert the data to the routervariables table
    Private Sub insertdatato_routervartable()
        ' Creates the router variables table with one text column and copies every Config_Variable
        ' from config_template into it. CREATE TABLE fails while the table still exists, which is
        ' why delete_tableentries drops it first.
        Dim strconfigname As String
        Dim objcmd_configvar As OleDbCommand, objdr_configvar As OleDbDataReader
        objcmd_configvar = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        objcmd_configvar.ExecuteNonQuery()
        objcmd_configvar = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        objdr_configvar = objcmd_configvar.ExecuteReader()
        While objdr_configvar.Read

            strconfigname = objdr_configvar.Item(0)


            objcmd_configvar = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            objcmd_configvar.Parameters.AddWithValue("@Config_Variable", If(strconfigname, ""))
            objcmd_configvar.ExecuteNonQuery()

        End While
        objdr_configvar.Close()
    End Sub

    'Del the table entries
    Private Sub delete_tableentries()
        ' Empties the device, interface, VLAN, address and protocol tables before a lab is loaded,
        ' then drops the table named by rvblestble. rvblestble must already be set by
        ' assigndeftableto_variables, or the DROP statement has no table name.
        Dim objcmd As OleDbCommand
        ''''''''''' to delete the previous table created '''''''''''''
        ''''Delete the entries
        objcmd = New OleDbCommand("DELETE * from device", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from vlan_info", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from mac_addr", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from port_security", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("DELETE * from int_device", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from int_det", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from eth_iplist", con)
        objcmd.ExecuteNonQuery()
        objcmd = New OleDbCommand("DELETE * from sw_riplist", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("delete * from IPV_Info", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("delete * from dhcp_info_tbl", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("delete * from IPV6_rip_info", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        objcmd.ExecuteNonQuery()

        objcmd = New OleDbCommand("DROP TABLE " & rvblestble, con)
        objcmd.ExecuteNonQuery()
        objcmd.Dispose()
    End Sub

    'assign the table name to the variables for accessing rest of the project 
    Private Sub assigndeftableto_variables()
        ' Points the shared table-name variables at the default tables. delete_tableentries,
        ' bgptableinfo_fromfile and procto_addnexthopdet read these names, so this must run before
        ' them.
        rvblestble = "routervariables"
        rdevtble = "rout_dev"
        riptbl = "route_ip"
        osdevtble = "ospf_dev"
        osiptbl = "ospf_ip"
        eidevtble = "eigrp_dev"
        eiiptbl = "eigrp_ip"
        tbl_nat_dev = "nat_dev"
        tbl_nat_inout = "nat_inout"
        frdevtble = "frame_device"  ''' the frame relay router device table
        friptble = "frame_ip" '''''''''''''' the frame relay interface ip table
        frmaptble = "frame_map" ''''''' the frame relay map table 
        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"
    End Sub

    'To return the path extension from the txt file  
    Private Function functoret_labpathext(ByVal lbpath As String) As String
        ' Takes up to three characters after the last dot. "\labs\ospf1.exp" gives "exp", "a.json"
        ' gives "jso", and a path without a dot gives an empty string.
        Dim intstringlen As Integer
        Dim strext As String = ""
        intstringlen = InStrRev(lbpath, ".")
        If intstringlen > 0 Then
            strext = Mid(lbpath, intstringlen + 1, 3)
        End If
        Return strext
    End Function

    'TO check the function of labind for specific lab_name
    Private Function functoret_labind_forlabname() As Integer
        ' Performs the same lookup as fetch_labindexfor_labname, but for lab_name. It returns 0
        ' when the name has no row.
        Dim intqueryret As Integer, strlabname As String
        strlabname = lab_name
        Dim objcmd_label As OleDbCommand = New OleDbCommand("select labind from Lab_GUIExercises where labname=?", con)
        objcmd_label.Parameters.AddWithValue("@labname", If(strlabname, ""))
        Dim objdr_label As OleDbDataReader = objcmd_label.ExecuteReader()
        If objdr_label.HasRows = True Then
            objdr_label.Read()
            intqueryret = objdr_label.Item(0)
        End If
        objdr_label.Close()
        Return intqueryret
    End Function

    'Returns the labpath from the file name load_labs1.txt
    Private Function functoret_labpath() As String
        ' Searches load_labs1.txt for lab_name and returns the first "labpath=" value that follows
        ' the matching "labname=" line. Example: "labname=NAT 1" followed by
        ' "labpath=\labs\nat1.exp" returns "\labs\nat1.exp" when lab_name is "NAT 1". A labpath
        ' before the match is ignored. No match, or no file, returns an empty string.
        Dim strlabname As String = "", strline As String, strsplitarr() As String
        Dim labgb As Boolean = False
        Dim strfiles As String
        strfiles = gstrpath & "\load_labs1.txt"
        Dim intnooflabs As Integer = 0, intcntlab As Integer = 0
        Dim strlbpath As String = "", felotarr() As String, strlabind As String = "", strfilelot As String = ""

        If IO.File.Exists(strfiles) Then
            Dim fs As New IO.FileStream(strfiles, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(fs)
            Do While sr.Peek <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                ' A blank line reached before the lab is found ends the search at once. A message
                ' is shown and an empty path is returned, which callers treat as a load failure.
                If strline = "" Then
                    MsgBox("This version doesn't support this lab", , "GNC")
                    sr.Close()
                    Return strline
                Else
                    strsplitarr = Split(strline, "=")
                    strsplitarr(0) = Trim(strsplitarr(0))

                    If strsplitarr(0) = "labname" Then
                        strlabname = Trim(strsplitarr(1))
                        If strlabname = lab_name Then
                            labgb = True
                        End If
                    ElseIf strsplitarr(0) = "labpath" Then
                        ' labgb is never cleared once set, so the first labpath after the matching
                        ' name is the one returned.
                        If labgb = True Then
                            strlbpath = Trim(strsplitarr(1))
                            Exit Do
                        End If
                    End If
                End If
            Loop
            sr.Close()
        End If
        Return strlbpath
    End Function

    'To reset all the labsin a section
    Private Sub proctoreset_labsinsection()
        ' Applies the single-lab reset to every lab in the section named by strparentnode. Each
        ' lab's saved config file is deleted before the update replaces its name with 'NA', and
        ' then the lab's flags and answers are cleared.
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", intlabind As Integer = 0, objcmd_sec As OleDbCommand
        For Each trchildnode In trlabexercise.Nodes()
            If (Trim(trchildnode.Text) = Trim(strparentnode)) Then
                strsubnode = trchildnode.Text
                strsubnode = Trim(strsubnode)
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    strnode = trsubnode.Text
                    strnode = Trim(strnode)
                    intlabind = fetch_labindexfor_labname(strnode)
                    fetchconfig_filename_delete(intlabind)
                    'reset the labnames forecolor after clicking reset lab
                    objcmd_sec = New OleDbCommand("update Lab_GUIExercises set last_attempted=No,lab_completed=No,lab_reset=yes," & _
                                                  "lab_conf_filename='NA' where labind=" & intlabind, con)
                    objcmd_sec.ExecuteNonQuery()

                    objcmd_sec = New OleDbCommand("update Lab_GUIAnswers set labsuccess=no where labind=" & intlabind, con)
                    objcmd_sec.ExecuteNonQuery()

                    objcmd_sec = New OleDbCommand("update LabGUI_CorAnswers set userans=no where labind=" & intlabind, con)
                    objcmd_sec.ExecuteNonQuery()

                Next trsubnode

            End If
        Next trchildnode
    End Sub

    'To delete the file
    Private Sub fetchconfig_filename_delete(ByVal intlabind As Integer)
        ' Reads the config file name at column position 7 for the index and deletes that file from
        ' user_guiconf. A null name becomes "NA". With no row the name stays empty, the path is
        ' the folder itself, File.Exists returns False for a folder, and nothing is deleted.
        Dim objcmd_labs As OleDbCommand
        Dim objdr_labs As OleDbDataReader
        Dim strconffile, strpath As String
        strconffile = ""
        objcmd_labs = New OleDbCommand("select * from Lab_GUIExercises where labind=" & intlabind, con)
        objdr_labs = objcmd_labs.ExecuteReader
        If objdr_labs.HasRows = True Then
            objdr_labs.Read()
            strconffile = IIf(IsDBNull(objdr_labs.Item(7)), "NA", objdr_labs.Item(7))
        End If
        objdr_labs.Close()
        strpath = gstrpath & "\user_guiconf\" & strconffile
        If System.IO.File.Exists(strpath) = True Then
            System.IO.File.Delete(strpath)
        End If
    End Sub

    'To view the lab manual
    Private Sub view_labmanual()
        ' Finds lab_name in labs-sim1.txt and turns its labpath into a named destination in the
        ' manual. The value is split on spaces, the second word is taken and its first character
        ' dropped. Example: "labpath = \labs\ospf1.exp #ospf1" gives "#ospf1", then "ospf1".
        Dim fname As String
        Dim strline As String = ""
        Dim strfilen As String, strsplitset1() As String, strsplitset2() As String
        Dim mblkgbl As Boolean = False
        Dim lbname As String = ""
        Dim lbpath As String = ""
        Dim strpath As String = ""
        Dim strbname As String = ""
        strfilen = "labs-sim1.txt"
        strline = ""
        fname = gstrpath & "\" & strfilen
        Dim intnooflabs As Integer = 0, intcntlab As Integer = 0
        If IO.File.Exists(fname) Then
            Dim fs As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(fs)
            Do While sr.Peek <> -1
                strline = sr.ReadLine()
                strline = Trim(strline)
                strsplitset1 = Split(strline, "=") ''splitting based on = separator
                strsplitset1(0) = Trim(strsplitset1(0))
                If strsplitset1(0) = "labname" Then
                    lbname = Trim(strsplitset1(1))
                    If lbname = lab_name Then
                        mblkgbl = True
                    End If
                ElseIf strsplitset1(0) = "labpath" Then
                    If mblkgbl = True Then
                        lbpath = Trim(strsplitset1(1))
                        ' The labpath value needs at least two space-separated words for index 1
                        ' to exist.
                        strsplitset2 = Split(lbpath, " ")
                        strpath = Trim(strsplitset2(1))
                        strbname = Mid$(strpath, 2)
                        Exit Do
                    End If
                End If
            Loop

            sr.Close()
        End If
        ' With no matching lab, strbname is still empty when it is passed to the viewer.
        adobereader.setNamedDest(strbname)
    End Sub

    ' it will open the manual page and load the labs
    Private Sub mnuviewlab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuviewlab.Click
        ' Records completion of the current lab first, then moves the manual to the clicked lab.
        save_labcompleted()
        view_labmanual()
    End Sub

    'It will load the lab to simulator and open the manual form to observe the answers 
    Private Sub mnuloadlab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuloadlab.Click
        Dim strlbpath As String = "", strpathext As String = ""
        Dim strtmpext As String
        ' Loads the clicked lab into the simulator. The index of the lab loaded before is kept in
        ' gintprevlabind so its node can be repainted, and the progress globals are cleared. A
        ' saved config file from functocheck_labattempted makes the lab resume from it through its
        ' type's loader. Otherwise the original exercise file is loaded by lab type.
        TopMost = True
        save_labcompleted()
        ' An index of 0 means no lab is loaded yet, so the previous index stays as it was.
        If gintlabind <> 0 Then
            'To store the previous labind that is completed.
            gintprevlabind = gintlabind
        End If
        gintlabcomplete = 0
        intlabattemptedcnt = 0
        gblnlabsuccess = False
        gblnopenexp = False
        expfilepath = ""
        '''''''''''''''' To support last attempted conf file''''''''''''''''''''''
        strlbpath = functoret_labpath() ''To get labexercise file
        expfilepath = strlbpath
        gintlabind = functoret_labind_forlabname() ''To get labex ind 
        gstrlabtype = functoret_labtype() ' get the type of labextension
        strtmpext = functocheck_labattempted() 'It will return the config file only if lab is attempted but not completed
        ' Resuming returns early, so neither the original file nor the lab_reset update below is
        ' touched on this path.
        If strtmpext <> "" Then
            If gstrlabtype = "ccp" Then
                Me.Cursor = Cursors.WaitCursor
                view_labmanual()
                TopMost = False
                proctochange_forecolorof_previousnode()
                lastattempted_configfile(strtmpext)
                Me.Cursor = Cursors.Default
                TopMost = False
                Exit Sub
            ElseIf gstrlabtype = "wlc" Then
                Me.Cursor = Cursors.WaitCursor
                view_labmanual()
                TopMost = False
                proctochange_forecolorof_previousnode()
                proctoloadwlc_lastattemptedconffile(strtmpext)
                Me.Cursor = Cursors.Default
                TopMost = False
                Exit Sub
            ElseIf gstrlabtype = "json" Then
                Me.Cursor = Cursors.WaitCursor
                view_labmanual()
                TopMost = False
                proctochange_forecolorof_previousnode()
                proctoloadjson_lastattemptedconffile(strtmpext)
                Me.Cursor = Cursors.Default
                TopMost = False
                Exit Sub
            End If
        End If
        expfilepath = strlbpath
        If strlbpath <> "" Then
            Me.Cursor = Cursors.WaitCursor
            view_labmanual()
            proctochange_forecolorof_previousnode()
            strpathext = functoret_labpathext(strlbpath)
            ' The stored path is appended straight to gstrpath, so it must start with its own
            ' separator.
            strlbpath = gstrpath & strlbpath
            If IO.File.Exists(strlbpath) Then
                If gstrlabtype = "ccp" Then
                    current_configfile = strlbpath
                    assigndeftableto_variables()
                    delete_tableentries()
                    ipaddarr = New String(0) {}
                    redist_prot = New String(0) {}
                    insertdatato_routervartable()
                    delcolumn()
                    openfile(strlbpath)
                    fetch_netdesfromfile(strlbpath)
                    subint_fromfile(strlbpath)
                    spanningtreeswmacaddr_fromfile(strlbpath)
                    devcoordinates_fromfile(strlbpath)
                    devconntype_fromfile(strlbpath)
                    bgptableinfo_fromfile(strlbpath)
                    fetch_netdgmpathfromlabpath(strlbpath)
                    fetchthedevusedandind()
                    updateintstatefor_pc()
                    populate_arptable()
                    rempcswitchfrom_inttbl()
                    fetchdatafrom_ethiplisttable()
                    add_sw_riplist()
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)

                    ' This update has no WHERE clause, so lab_reset is cleared on every lab row,
                    ' not just this one.
                    Dim objcmd As OleDbCommand = New OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
                    objcmd.ExecuteNonQuery()

                    strlbpath = ""
                    Me.Cursor = Cursors.Default
                    TopMost = False
                ElseIf gstrlabtype = "wlc" Then
                    proctoload_wlcexpfile(strlbpath)
                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)
                    Dim objcmd As OleDbCommand = New OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
                    objcmd.ExecuteNonQuery()

                    strlbpath = ""
                    Me.Cursor = Cursors.Default
                    TopMost = False
                ElseIf gstrlabtype = "json" Then
                    proctoload_jsonexpfile(strlbpath)
                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)
                    Dim objcmd As OleDbCommand = New OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
                    objcmd.ExecuteNonQuery()

                    strlbpath = ""
                    Me.Cursor = Cursors.Default
                    TopMost = False
                End If
            Else
                Me.Cursor = Cursors.Default
                ' Reached when the resolved file does not exist on disk; the case of an empty path
                ' is handled by the outer Else.
                MsgBox("Not able to find the Lab Path", MsgBoxStyle.OkOnly + _
                MsgBoxStyle.Critical, "Load Lab Failure")
            End If
        Else
            Me.Cursor = Cursors.Default
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.OkOnly + _
            MsgBoxStyle.Critical, "Load Lab Failure")
        End If
    End Sub

    'To return the labtype 
    Private Function functoret_labtype() As String
        ' Reads lab_type by column name for lab_name. Callers compare the result with "ccp", "wlc"
        ' and "json". A name with no row returns Nothing, which matches none of them.
        Dim strlabtype As String
        Dim objcmd_label As OleDbCommand = New OleDbCommand("select lab_type from Lab_GUIExercises where labname=?", con)
        objcmd_label.Parameters.AddWithValue("@labname", If(lab_name, ""))
        Dim objdr_label As OleDbDataReader = objcmd_label.ExecuteReader()
        If objdr_label.HasRows = True Then
            objdr_label.Read()
            strlabtype = objdr_label.Item("lab_type")
        End If
        objdr_label.Close()
        Return strlabtype
    End Function

    ' To change the forecolor of the previous node after clicking the other lab to load it in the simulator 
    Private Sub proctochange_forecolorof_previousnode()
        ' Repaints only the node of the lab in gintprevlabind, using the same colour, font,
        ' tooltip and bookmark rules as procto_changeforecolor_oftreenode. Nothing happens while
        ' no previous lab has been recorded (0). Exit For stops only the inner loop once the node
        ' has been painted.
        Dim intprevlabind As Integer = 0
        Dim strprevlabname As String = ""
        Dim trchildnode As TreeNode, strchildlab As String = "", strattstat As String
        If gintprevlabind <> 0 Then
            intprevlabind = gintprevlabind
            If intprevlabind > 0 And intprevlabind <> 0 Then
                strprevlabname = fetchlabnameforlabind(intprevlabind)
                strprevlabname = Trim(strprevlabname)
                For Each trchildnode In trlabexercise.Nodes()
                    For Each trsubnode As TreeNode In trchildnode.Nodes()
                        strchildlab = trsubnode.Text
                        strchildlab = Trim(strchildlab)
                        If strchildlab = strprevlabname Then
                            strattstat = check_lab_attempted(intprevlabind)
                            If strattstat = "lc" Then
                                trsubnode.ForeColor = System.Drawing.Color.LightGreen
                                trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                        10.0!, System.Drawing.FontStyle.Regular)
                                trsubnode.ToolTipText = "Lab has been completed"


                            ElseIf strattstat = "la" Then
                                trsubnode.ToolTipText = "Lab attempted but not completed"
                                trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                         10.0!, System.Drawing.FontStyle.Regular)
                                trsubnode.ForeColor = System.Drawing.Color.Orange

                            ElseIf strattstat = "lna" Then
                                trsubnode.ForeColor = System.Drawing.Color.Black
                                trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                       10.0!, System.Drawing.FontStyle.Regular)
                                trsubnode.ToolTipText = "Lab not attempted"
                            End If
                            Dim blnbookmark As Boolean
                            blnbookmark = check_lab_bookmarked(intprevlabind)
                            If blnbookmark = True Then
                                trlabexercise.BeginUpdate()
                                trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                       10.0!, System.Drawing.FontStyle.Bold)
                                trsubnode.ToolTipText = "Lab bookmarked"
                                trlabexercise.EndUpdate()
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    'Fetch labname for the specified lab index
    Private Function fetchlabnameforlabind(ByVal intlabind As Integer) As String
        ' Inverse of fetch_labindexfor_labname. An index with no row returns Nothing.
        Dim strlabname As String
        Dim objcmd_label As OleDbCommand = New OleDbCommand("select labname from Lab_GUIExercises where labind=" & intlabind, con)
        Dim objdr_label As OleDbDataReader = objcmd_label.ExecuteReader
        If objdr_label.HasRows = True Then
            objdr_label.Read()
            strlabname = objdr_label.Item(0)
        End If
        objdr_label.Close()
        Return strlabname
    End Function

    Private Sub loadlab_click()
        ' Reloads lab_name from its original file through the ccp loader chain, in the same order
        ' as proctoreset_defvalues. Only the file extension is checked, not the lab type. An empty
        ' path returns quietly, without a message.
        Dim strlbpath As String = "", strpathext As String = ""

        gintlabcomplete = 0
        gblnlabsuccess = False
        gblnopenexp = False
        expfilepath = ""
        strlbpath = functoret_labpath()
        gintlabind = functoret_labind_forlabname()
        expfilepath = strlbpath
        If strlbpath = "" Then
            Exit Sub
        End If
        strpathext = functoret_labpathext(strlbpath)
        strlbpath = gstrpath & strlbpath
        If IO.File.Exists(strlbpath) Then
            If strpathext = "exp" Then
                current_configfile = strlbpath
                assigndeftableto_variables()
                delete_tableentries()
                ipaddarr = New String(0) {}
                redist_prot = New String(0) {}
                insertdatato_routervartable()
                delcolumn()
                openfile(strlbpath)
                fetch_netdesfromfile(strlbpath)
                subint_fromfile(strlbpath)
                spanningtreeswmacaddr_fromfile(strlbpath)
                devcoordinates_fromfile(strlbpath)
                devconntype_fromfile(strlbpath)
                bgptableinfo_fromfile(strlbpath)
                fetch_netdgmpathfromlabpath(strlbpath)
                fetchthedevusedandind()
                updateintstatefor_pc()
                populate_arptable()
                rempcswitchfrom_inttbl()
                fetchdatafrom_ethiplisttable()
                add_sw_riplist()
                outputdisp = False
                buffer1 = ""
                response = "nill"
                moredisp = False
                startpmt = True
            End If
        End If
    End Sub

    'To bookmark the lab 
    Private Sub mnubookmarklab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnubookmarklab.Click
        Dim intlabind As Integer

        ' Dispatches on the menu text set by NodeMouseClick. For a single lab, the flag changes in
        ' the database and only that node's font is updated. The section variants act on every lab
        ' in strparentnode. Only clearing one bookmark asks for confirmation.
        intlabind = fetch_labindexfor_labname(lab_name)
        Dim strres As String
        TopMost = True
        If mnubookmarklab.Text = "Clear bookmark" Then
            strres = MsgBox("Do you want to clear the bookmark ?", MsgBoxStyle.YesNo)
            If strres = MsgBoxResult.No Then
                Me.Cursor = Cursors.Default
                TopMost = False
                Exit Sub
            End If


            Dim objcmd_bookmark As New OleDbCommand("update Lab_GUIExercises set lab_bookmarked=no where labind=" & intlabind, con)
            objcmd_bookmark.ExecuteNonQuery()
            update_nodefont_afterbookmark("cl")
            TopMost = False
        ElseIf mnubookmarklab.Text = "Bookmark lab" Then

            Dim objcmd_bookmark As New OleDbCommand("update Lab_GUIExercises set lab_bookmarked=yes where labind=" & intlabind, con)
            objcmd_bookmark.ExecuteNonQuery()
            update_nodefont_afterbookmark("bk")
            TopMost = False
        ElseIf mnubookmarklab.Text = "Bookmark all labs" Then
            update_tablefor_bookmarked_section()
            TopMost = False
        ElseIf mnubookmarklab.Text = "Clear all bookmarks" Then
            update_tablefor_clearedbookmarked_section()
            TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the bookmark flag of each lab in the section named by strparentnode and sets each
    ''' node back to a regular font. The section stays expanded. Colours and tooltips are not
    ''' touched, so a "Lab bookmarked" tooltip remains until the next full repaint.
    ''' </summary>
    Private Sub update_tablefor_clearedbookmarked_section()
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", intlabind As Integer = 0
        For Each trchildnode In trlabexercise.Nodes()
            If (Trim(trchildnode.Text) = Trim(strparentnode)) Then
                strsubnode = trchildnode.Text
                strsubnode = Trim(strsubnode)
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    strnode = trsubnode.Text
                    strnode = Trim(strnode)
                    intlabind = fetch_labindexfor_labname(strnode)
                    Dim objcmd_bookmark As New OleDbCommand("update Lab_GUIExercises set lab_bookmarked=no where labind=" & intlabind, con)
                    objcmd_bookmark.ExecuteNonQuery()
                    trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, _
                                                                 System.Drawing.FontStyle.Regular)
                    trchildnode.Expand()
                Next trsubnode
            End If
        Next trchildnode
    End Sub

    ''' <summary>
    ''' Sets the font of the node whose trimmed text equals lab_name: regular for "cl" and bold for
    ''' "bk". The node is expanded, and if it was selected the selection is cleared. Exit For stops
    ''' at the first match within each section.
    ''' </summary>
    Private Sub update_nodefont_afterbookmark(ByVal strtmpstat As String)
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", intlabind As Integer = 0
        For Each trchildnode In trlabexercise.Nodes()
            For Each trsubnode As TreeNode In trchildnode.Nodes()
                strnode = trsubnode.Text
                strnode = Trim(strnode)
                If strnode = lab_name Then
                    If strtmpstat = "cl" Then
                        trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, _
                            System.Drawing.FontStyle.Regular)
                    ElseIf strtmpstat = "bk" Then
                        trlabexercise.BeginUpdate()
                        trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, _
                            System.Drawing.FontStyle.Bold)
                        trlabexercise.EndUpdate()
                    End If
                    trsubnode.Expand()
                    If trsubnode.IsSelected = True Then
                        trlabexercise.SelectedNode = Nothing
                    End If
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets the bookmark flag for every lab in the section named by strparentnode, makes each of
    ''' those nodes bold and expands the section.
    ''' </summary>
    Private Sub update_tablefor_bookmarked_section()
        Dim trchildnode As TreeNode
        Dim strsubnode As String = "", strnode As String = "", intlabind As Integer = 0
        ' To set all labnames to bookmark as true
        For Each trchildnode In trlabexercise.Nodes()
            If (Trim(trchildnode.Text) = Trim(strparentnode)) Then
                strsubnode = trchildnode.Text
                strsubnode = Trim(strsubnode)
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    strnode = trsubnode.Text
                    strnode = Trim(strnode)
                    intlabind = fetch_labindexfor_labname(strnode)
                    Dim objcmd_bookmark As New OleDbCommand("update Lab_GUIExercises set lab_bookmarked=yes where labind=" & intlabind, con)
                    objcmd_bookmark.ExecuteNonQuery()
                    trlabexercise.BeginUpdate()
                    trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, _
                                                                 System.Drawing.FontStyle.Bold)

                    trlabexercise.EndUpdate()
                    trchildnode.Expand()
                Next trsubnode
            End If
        Next trchildnode
    End Sub

    ' to change the forecolor of the particular selectednode after clicking load lab with the color green
    Public Sub proctochange_forecolorof_particularnode()
        ' Repaints the node of the lab in gintlabind with the same status and bookmark rules, then
        ' selects and expands the section named by strparentnode. The form's Activated handler and
        ' a left-click on a lab both call it.
        Dim trchildnode As TreeNode
        Dim strsubnode As String = ""
        Dim strlab As String = ""
        Dim strattstatus, strnewlabname As String
        If gintlabind <> 0 Then
            For Each trchildnode In trlabexercise.Nodes()
                strsubnode = trchildnode.Text
                strsubnode = Trim(strsubnode)
                For Each trsubnode As TreeNode In trchildnode.Nodes()
                    strlab = trsubnode.Text
                    strlab = Trim(strlab)
                    ' The lab's name is fetched again for every child node, so the scan costs one
                    ' query per lab node until the match is found.
                    strnewlabname = fetchlabnameforlabind(gintlabind)
                    strnewlabname = Trim(strnewlabname)
                    If strlab = Trim(strnewlabname) Then
                        strattstatus = check_lab_attempted(gintlabind)
                        If strattstatus = "lc" Then
                            trsubnode.ForeColor = System.Drawing.Color.LightGreen
                            trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                                   10.0!, System.Drawing.FontStyle.Regular)
                            trsubnode.ToolTipText = "Lab has been completed"

                        ElseIf strattstatus = "la" Then
                            trsubnode.ToolTipText = "Lab attempted but not completed"
                            trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                                     10.0!, System.Drawing.FontStyle.Regular)
                            trsubnode.ForeColor = System.Drawing.Color.Orange


                        ElseIf strattstatus = "lna" Then
                            trsubnode.ForeColor = System.Drawing.Color.Black
                            trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                                   10.0!, System.Drawing.FontStyle.Regular)
                            trsubnode.ToolTipText = "Lab not attempted"
                        End If
                        Dim blnbookmark As Boolean
                        blnbookmark = check_lab_bookmarked(gintlabind)
                        If blnbookmark = True Then
                            trlabexercise.BeginUpdate()
                            trsubnode.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", _
                                                                   10.0!, System.Drawing.FontStyle.Bold)
                            trsubnode.ToolTipText = "Lab bookmarked"
                            trlabexercise.EndUpdate()

                        End If
                        trsubnode.Expand()
                        If trsubnode.IsSelected = True Then
                            trlabexercise.SelectedNode = Nothing
                        End If

                        Exit For
                    End If
                Next
            Next
        End If
        Dim trchildnode1 As New TreeNode()
        For Each trchildnode1 In trlabexercise.Nodes

            ' Sections before the match collapse the current selection. Once the match is reached
            ' it is selected and expanded, and the loop ends.
            If (Trim(trchildnode1.Text) = Trim(strparentnode)) Then
                trlabexercise.SelectedNode = trchildnode1
                trlabexercise.SelectedNode.Expand()
                Exit For
            Else
                If trlabexercise.SelectedNode Is Nothing = False Then
                    trlabexercise.SelectedNode.Collapse()
                End If

            End If

        Next
    End Sub

    Private Sub mnufile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnufile.Click
        ' Runs when the File menu is clicked. "Reset all labs" is enabled only if some lab has its
        ' attempted flag (position 4) set. The bookmark view and clear items are enabled only if
        ' some lab is bookmarked (position 8).
        Dim blnlastatt As Boolean
        Dim objcmd_labstate As OleDbCommand = New OleDbCommand("select * from Lab_GUIExercises", con)
        Dim objdr_labstate As OleDbDataReader = objcmd_labstate.ExecuteReader
        While objdr_labstate.Read = True
            ' The scan stops at the first True. If none is found the last row's False remains, and
            ' an empty table leaves the flag False.
            blnlastatt = objdr_labstate.Item(4)
            If blnlastatt = True Then
                Exit While
            End If
        End While

        objdr_labstate.Close()
        objcmd_labstate = New OleDbCommand("select * from Lab_GUIExercises", con)
        objdr_labstate = objcmd_labstate.ExecuteReader
        Dim blnbookmark As Boolean
        While objdr_labstate.Read = True
            blnbookmark = objdr_labstate.Item(8)
            If blnbookmark = True Then
                Exit While
            End If
        End While

        objdr_labstate.Close()
        If blnlastatt = True Then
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
