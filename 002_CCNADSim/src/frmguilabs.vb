' Fills a two-level tree of lab sections and lab names from a text file in the application folder
' and loads a PDF manual into an embedded reader control. Clicking a top-level section jumps the
' manual to a named destination for that section. Clicking a lab stores its name and its section
' in shared variables, opens the lab viewer form and hides this form. A user-initiated close
' brings the main form back unless either of two shared flags is set.
Imports System.IO

Public Class frmguilabs


    Private Sub mnuexit_Click(sender As Object, e As EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

    Private Sub frmguilabs_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            ' The main form is shown again only when both flags are False.
            If from_exlabs = False And frm_load_labs = False Then

                frmnetsimmain.Show()

            End If
        End If
    End Sub

    Private Sub frmguilabs_Load(sender As Object, e As EventArgs) Handles Me.Load

        Call proctoadd_labnametotreeviewcontrol()

    End Sub

    Private Sub proctoadd_labnametotreeviewcontrol()
        Dim fullfilename As String = ""
        Dim noofentryinsection As Integer = 0
        Dim labfoldercount As Integer = 0
        Dim filename As String = "labs-sim1.txt"
        fullfilename = modcon.App_path & "\" & filename
        If File.Exists(fullfilename) Then
            Dim fs As FileStream = New FileStream(fullfilename, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            Dim aryofline() As String
            Dim sectioncount As Integer = 0
            While sr.Peek <> -1
                ' Each line is split at "=", and only the trimmed key is compared, so lines with
                ' other keys are skipped.
                aryofline = Split(Trim(sr.ReadLine), "=")
                aryofline(0) = Trim(aryofline(0))

                If aryofline(0) = "sectionname" Then
                    ' The lab counter restarts for each section, so NumberOfLabs limits labs per
                    ' section. For example, with NumberOfLabs=3 and four labname lines, only the
                    ' first three are added.
                    labfoldercount = 0
                    sectioncount = sectioncount + 1
                    Me.trlabexercise.Nodes.Add(aryofline(1))

                ElseIf aryofline(0) = "NumberOfLabs" Then
                    ' The count is converted implicitly from text and stays in force for the
                    ' following labname lines until it is reassigned.
                    noofentryinsection = aryofline(1)
                ElseIf aryofline(0) = "labname" And labfoldercount < noofentryinsection Then
                    ' sectioncount - 1 indexes the most recently added section node, so each lab
                    ' goes under the section line above it.
                    Me.trlabexercise.Nodes(sectioncount - 1).Nodes.Add(aryofline(1))
                    labfoldercount = labfoldercount + 1
                End If
            End While
            sr.Close()
        End If
        ' A COM failure from the reader control is swallowed, so the form still opens without the
        ' manual.
        Try
            adobereader.Refresh()
            adobereader.src = App_path() & "\CalranexCP-Manual.pdf"
            adobereader.gotoFirstPage()
        Catch ex As System.Runtime.InteropServices.COMException

        End Try

    End Sub

    Private Sub trlabexercise_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trlabexercise.NodeMouseClick
        lab_name = e.Node.Text
        lab_name = Trim(lab_name)
        ' Child nodes are labs, and nodes without a parent are sections.
        If Not e.Node.Parent Is Nothing Then
            strparentnode = e.Node.Parent.Text
            Dim frmguiviewandloadlab1 As New frmguiviewandloadlab
            frmguiviewandloadlab1.Show()
            adobereader.Dispose()
            Me.Hide()
        ElseIf e.Node.Parent Is Nothing Then
            Dim bookmarkname As String = functoretbookmarkname(lab_name)
            adobereader.setNamedDest(bookmarkname)
        End If
    End Sub
    ''' <summary>
    ''' Maps a section's display text to a bookmark in the manual by exact match, so the text must
    ''' equal the file's sectionname value. Any other text leaves the result Nothing.
    ''' </summary>
    Private Function functoretbookmarkname(labname As String) As String
        Dim bookmarkname As String
        If labname = "Router IOS Fundamentals" Then
            bookmarkname = "RoutingIOS"
        ElseIf labname = "Routing Fundamentals Labs" Then
            bookmarkname = "RFMain"
        ElseIf labname = "RIP/EIGRP Routing Scenarios" Then
            bookmarkname = "RIPMain"
        ElseIf labname = "OSPF" Then
            bookmarkname = "OSPFMain"
        ElseIf labname = "Access -Lists" Then
            bookmarkname = "ACLMain"
        ElseIf labname = "Exercises on DHCP" Then
            bookmarkname = "DHCPMain"

        ElseIf labname = "Frame-Relay" Then
            bookmarkname = "FRMain"
        ElseIf labname = "Exercises on MPLS" Then
            bookmarkname = "mplslabs"
        ElseIf labname = "NAT" Then
            bookmarkname = "natlabs"
        ElseIf labname = "Exercises on IPv6" Then
            bookmarkname = "ipv6labs"
        ElseIf labname = "Exercises on IPv6 Routing Protocols" Then
            bookmarkname = "ipv6rplabs"
        ElseIf labname = "Exercises on BGP" Then
            bookmarkname = "bgplabs"
        ElseIf labname = "Exercises on Route Redistribution" Then
            bookmarkname = "routeredistlabs"
        ElseIf labname = "Switch Fundamentals" Then
            bookmarkname = "swfundlabs"
        ElseIf labname = "Spanning Tree Protocol" Then
            bookmarkname = "stplabs"
        ElseIf labname = "Switch Configuration and VLAN" Then
            bookmarkname = "vlanlabs"
        End If

        Return bookmarkname
    End Function

End Class
