Imports System.IO

Public Class frmlabs

    Private Sub mnuexit_Click(sender As Object, e As EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

    Private Sub frmlabs_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The console enables its Lab Manual button again once the flag is off.
        mnulabmanual = False
    End Sub

    Private Sub frmlabs_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call proctoadd_labnametotreeviewcontrol()
        Call procto_changeforecolor_oftreenode()
    End Sub

    ''' <summary>
    ''' Coming back from the console or the view/load window repaints the labs, so one graded there
    ''' shows completed.
    ''' </summary>
    Private Sub frmlabs_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Call procto_changeforecolor_oftreenode()
    End Sub

    ''' <summary>
    ''' Reads key=value lines from labs-sim-demo.txt: sectionname adds a root node, NumberOfLabs sets
    ''' the cap, and labname adds a lab under the latest section. The manual is shown from its start.
    ''' </summary>
    Private Sub proctoadd_labnametotreeviewcontrol()
        Dim fullfilename As String = App_path() & "\labs-sim-demo.txt"
        Dim noofentryinsection As Integer = 0
        Dim labfoldercount As Integer = 0
        If File.Exists(fullfilename) Then
            Dim sr As StreamReader = New StreamReader(fullfilename)
            Dim aryofline() As String
            While sr.Peek <> -1
                aryofline = Split(Trim(sr.ReadLine), "=")
                aryofline(0) = Trim(aryofline(0))
                If aryofline(0) = "sectionname" Then
                    labfoldercount = 0
                    Me.trlabexercise.Nodes.Add(aryofline(1))
                ElseIf aryofline(0) = "NumberOfLabs" Then
                    noofentryinsection = aryofline(1)
                ElseIf aryofline(0) = "labname" And labfoldercount < noofentryinsection Then
                    Me.trlabexercise.Nodes(Me.trlabexercise.Nodes.Count - 1).Nodes.Add(aryofline(1))
                    labfoldercount = labfoldercount + 1
                End If
            End While
            sr.Close()
        End If
        adobereader.src = App_path() & "\CCNADSim-DemoManual.pdf"
        adobereader.gotoFirstPage()
    End Sub

    ''' <summary>
    ''' A lab node opens the view/load window for that lab, owned by this list (View Lab moves this
    ''' manual to the lab); a section node moves the manual to the section's bookmark.
    ''' </summary>
    Private Sub trlabexercise_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trlabexercise.NodeMouseClick
        If Not e.Node.Parent Is Nothing Then
            lab_name = Trim(e.Node.Text)
            strparentnode = e.Node.Parent.Text
            Dim frmview As New frmviewandloadlab
            frmview.Show(Me)
        ElseIf Trim(e.Node.Text) = "Router IOS Fundamentals" Then
            adobereader.setNamedDest("RoutingIOS")
        End If
    End Sub

    ''' <summary>
    ''' Paints every lab from Lab_DemoExercises: green when completed, orange when attempted but not
    ''' completed, black when not attempted.
    ''' </summary>
    Private Sub procto_changeforecolor_oftreenode()
        For Each subnode As TreeNode In trlabexercise.Nodes
            For Each childnode As TreeNode In subnode.Nodes
                Dim cmd As New OleDb.OleDbCommand("select last_attempted,lab_completed from Lab_DemoExercises where labname=?", con)
                cmd.Parameters.AddWithValue("@labname", Trim(childnode.Text))
                Dim reader As OleDb.OleDbDataReader = cmd.ExecuteReader()
                childnode.ForeColor = Color.Black
                childnode.ToolTipText = "Lab not attempted"
                If reader.Read() Then
                    If reader(0) And reader(1) Then
                        childnode.ForeColor = Color.LightGreen
                        childnode.ToolTipText = "Lab has been completed"
                    ElseIf reader(0) Then
                        childnode.ForeColor = Color.Orange
                        childnode.ToolTipText = "Lab attempted but not completed"
                    End If
                End If
                reader.Close()
            Next
        Next
    End Sub

End Class
