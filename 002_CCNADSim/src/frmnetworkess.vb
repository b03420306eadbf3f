' Shows a basic-networking lab manual: the form builds a two-level tree of sections and labs from
' a key=value text file and embeds an ActiveX PDF viewer. Clicking a node moves the viewer to a
' named destination in the PDF. Section (root) names go through a fixed bookmark table, while lab
' (child) names are looked up again in the same text file. The tree is filled before the viewer is
' created, and clicks are ignored if the viewer failed to load. Closing the form by the user
' clears the shared running flag.
Imports AxAcroPDFLib
Imports System.IO


Public Class frmnetworkess
    ''' <summary>
    ''' Nothing whenever viewer creation failed, which is how the click handler knows to do nothing.
    ''' </summary>
    Private adobereader As AxAcroPDF
    Private Sub frmnetworkess_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close clears the flag; closes for other reasons leave it set.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub
    Private Sub frmnetworkess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        proctoadd_labnametotreeviewcontrol()
        procto_disp_labmanual()
    End Sub
    ''' <summary>
    ''' Each sectionname line adds a root node and resets the per-section lab count. NumberOfLabs
    ''' sets the cap, and labname lines go under the latest section only while below that cap. For
    ''' example, NumberOfLabs=2 followed by three labname lines adds only the first two. The cap is
    ''' not reset by sectionname, so it carries over until restated.
    ''' </summary>
    Private Sub proctoadd_labnametotreeviewcontrol()
        Dim strtoopenfile As String = ""
        Dim counter As Integer = 0
        Dim incr As Integer = 0
        Dim strconffilename As String = "lab_basic_network.txt"
        Dim param() As String
        Dim intsectionindex As Integer = 0
        strtoopenfile = App_path() & "\" & strconffilename
        If File.Exists(strtoopenfile) Then
            Using fs As New FileStream(strtoopenfile, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
            While sr.Peek <> -1
                ' Only the key is trimmed here; the value keeps any spaces found after the "=".
                param = Strings.Split(Trim(sr.ReadLine()), "=")
                param(0) = Trim(param(0))
                If param(0) = "sectionname" Then
                    incr = 0
                    intsectionindex = intsectionindex + 1
                    trlabexercise.Nodes.Add(param(1))


                ElseIf param(0) = "NumberOfLabs" Then
                    counter = CInt(param(1))

                ElseIf param(0) = "labname" And incr < counter Then
                    trlabexercise.Nodes(intsectionindex - 1).Nodes.Add(param(1))
                    incr = incr + 1
                End If
            End While
            sr.Close()
            End Using
            End Using
        End If

    End Sub
    ''' <summary>
    ''' On a COM error the message is shown, and a control that never got created is removed and the
    ''' field set to Nothing.
    ''' </summary>
    Private Sub procto_disp_labmanual()
        Try
            adobereader = New AxAcroPDF
            Me.paneladobereader.Controls.Add(adobereader)
            adobereader.Visible = True
            adobereader.Dock = DockStyle.Fill
            ' Forces the ActiveX control to be created so that LoadFile and the navigation calls
            ' below act on a live instance.
            adobereader.CreateControl()
            adobereader.LoadFile(App_path() & "\Basic-Networking-Lab-Manual.pdf")
            adobereader.gotoFirstPage()
            adobereader.Refresh()
        Catch ex As System.Runtime.InteropServices.COMException
            MsgBox(ex.Message)
            If adobereader IsNot Nothing AndAlso Not adobereader.Created Then
                Me.paneladobereader.Controls.Remove(adobereader)
                adobereader.Dispose()
                adobereader = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Maps the text of a section node to its bookmark name; any text not listed leaves the result
    ''' as Nothing.
    ''' </summary>
    Private Function functoretbookmarkname(ByVal strlabname As String) As String
        If strlabname = "Introduction" Then
            functoretbookmarkname = "Introduction"
        ElseIf strlabname = "Additional Resources" Then
            functoretbookmarkname = "AdditionalResources"
        ElseIf strlabname = "Numbering Systems and Conversion" Then
            functoretbookmarkname = "NumberingSystemsandConversion"
        ElseIf strlabname = "DHCP (Dynamic Host Configuration Protocol)" Then
            functoretbookmarkname = "DHCP"
        ElseIf strlabname = "DOS Utilities for Troubleshooting Network problems" Then
            functoretbookmarkname = "DOS"
        ElseIf strlabname = "Frequently used TCP/IP Protocols" Then
            functoretbookmarkname = "Frequently"
        ElseIf strlabname = "Calranex routers: 3-layer Hierarchical model" Then
            functoretbookmarkname = "Calranex"
        ElseIf strlabname = "Connectors and Cabling" Then
            functoretbookmarkname = "Connectors"
        ElseIf strlabname = "Calranex Router Connectivity" Then
            functoretbookmarkname = "CalranexRouter"
        ElseIf strlabname = "Wireless Connectivity Technologies" Then
            functoretbookmarkname = "WirelessConTec"
        ElseIf strlabname = "Appendix" Then
            functoretbookmarkname = "Appendix"
        End If

    End Function
    ''' <summary>
    ''' Returns the destination from the first labpath line that follows a labname equal to the
    ''' given name, or an empty string if there is none or the file is missing.
    ''' </summary>
    Private Function functo_retlabpath(ByVal strlabname As String) As String
        Dim param() As String
        Dim strfilename As String = ""
        Dim strtoopenfile As String = ""
        Dim blllabname As Boolean
        Dim strconffilename As String = "lab_basic_network.txt"
        strtoopenfile = App_path() & "\" & strconffilename
        If File.Exists(strtoopenfile) Then
            Using fs As New FileStream(strtoopenfile, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
            While sr.Peek <> -1
                param = Strings.Split(Trim(sr.ReadLine()), "=")
                ' Only lines containing exactly one "=" are considered.
                If UBound(param) = 1 Then
                    param(0) = Trim(param(0))
                    param(1) = Trim(param(1))
                    If param(0) = "labname" Then
                        If param(1) = strlabname Then
                            blllabname = True
                        End If
                    ElseIf param(0) = "labpath" Then
                        ' The flag is never cleared, so the first labpath after a match is taken
                        ' even if other labname lines come between.
                        If blllabname Then
                            Dim strtemp() As String
                            ' The value is split on spaces; the second token loses its first
                            ' character. For example, "x #Dest" gives "Dest".
                            strtemp = Strings.Split(Trim(param(1)), " ")
                            strfilename = Mid(Trim(strtemp(1)), 2)
                            Exit While
                        End If
                    End If

                End If
            End While
            sr.Close()
            End Using
            End Using

        End If
        functo_retlabpath = strfilename
    End Function
    Private Sub mnuexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

    Private Sub trlabexercise_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trlabexercise.NodeMouseClick
        Dim strtopic As String = ""
        Dim strlabname As String
        Dim strlabpath As String = ""
        ' Viewer creation failed at load, so there is nothing to navigate.
        If adobereader Is Nothing Then Exit Sub
        ' Child nodes are labs resolved through the text file; root nodes are sections resolved
        ' through the fixed bookmark table.
        If e.Node.Parent IsNot Nothing Then
            strtopic = e.Node.Text()
            strtopic = Trim(strtopic)
            strlabpath = functo_retlabpath(strtopic)
            adobereader.setNamedDest(strlabpath)

        ElseIf e.Node.Parent Is Nothing Then

            strlabname = e.Node.Text()
            strlabname = Trim(strlabname)
            strtopic = functoretbookmarkname(strlabname)
            adobereader.setNamedDest(strtopic)
        End If

    End Sub
End Class
