' Lets the user view the manual for the selected lab or load that lab, using the shared lab_name
' for lookups. Viewing scans labs-sim1.txt for a labname line equal to lab_name and then the next
' labpath line. It then opens frmguilabs, expands the tree node that matches strparentnode and
' jumps the reader to the named destination it found. Loading first reads the statusof_ccp flag
' from tempnetdes and takes the lab path from load_labs1.txt. It then runs the DordeRen.CalranexCP
' steps, updates the flags and finishes by viewing the manual.
Imports System
Imports System.Data.OleDb
Imports System.IO
Public Class frmguiviewandloadlab
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()

    End Sub

    Private Sub butviewlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butviewlab.Click
        view_labmanual()
    End Sub
    ''' <summary>
    ''' Only a user-initiated close reopens the lab list, so other close reasons leave no frmguilabs
    ''' behind.
    ''' </summary>
    Private Sub frmguiviewandloadlab_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Dim obj As frmguilabs = New frmguilabs
            obj.Show()
        End If
    End Sub

    Private Sub frmguiviewandloadlab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbllabname.Text = "Lab Exercise- " + lab_name
       
    End Sub

    ''' <summary>
    ''' If the file or the matching entry is missing, varpath stays empty, yet the lab list still
    ''' opens and setNamedDest is still called with that empty string.
    ''' </summary>
    Private Sub view_labmanual()
        Dim strfilename As String = ""
        Dim strviewlab As String = "labs-sim1.txt"
        Dim varstr() As String
        Dim flag As Boolean = False
        Dim varpath As String = ""
        Dim objlab As frmguilabs
        Dim labnode As TreeNode
        Dim node As TreeNode
        strfilename = App_path() & "\" & strviewlab
        If (File.Exists(strfilename)) Then
            Dim strsfilepath As FileStream = New FileStream(strfilename, FileMode.Open, FileAccess.Read)
            Dim mysinputfile As StreamReader = New StreamReader(strsfilepath)
            Do While mysinputfile.Peek <> -1
                varstr = Split(Trim(mysinputfile.ReadLine), "=")
                varstr(0) = Trim(varstr(0))
                ' The flag is set by a labname match, and only a labpath line after that match is
                ' used, so entry order in the file matters.
                If varstr(0) = "labname" Then
                    If Trim(varstr(1)) = lab_name Then
                        flag = True
                    End If
                ElseIf varstr(0) = "labpath" Then
                    If flag = True Then
                        ' Keeps the second space-separated token minus its first character; for
                        ' "labpath = x #Dest1" this yields "Dest1".
                        varpath = Mid(Trim(Split(Trim(varstr(1)), " ")(1)), 2)
                        Exit Do
                    End If
                End If
            Loop
            mysinputfile.Close()

        End If
        objlab = New frmguilabs
        objlab.Show()
        labnode = New TreeNode
        For Each node In objlab.trlabexercise.Nodes
            If node.Text = strparentnode Then
                objlab.trlabexercise.SelectedNode = node
                objlab.trlabexercise.SelectedNode.Expand()
                Exit For
            End If
        Next
        objlab.adobereader.setNamedDest(varpath)
        ' Disposes this form once the lab list has taken over.
        Me.Dispose()
    End Sub

    Private Sub butloadlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butloadlab.Click
            
        Dim lab_path As String
        Dim reader As OleDb.OleDbDataReader
        Dim statusof_ccp As Boolean
        Dim intprocess As Integer = 10


        Dim commd As New OleDbCommand("select statusof_netdes,statusof_ccp from tempnetdes", con)
        reader = commd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ' With no rows, statusof_ccp stays False, so callingmainform will run below.
            statusof_ccp = reader.Item(1)
        End If
        reader.Close()

        ' Resets the shared globals before the lookup; expfilepath then receives the same path
        ' that is loaded.
        gblnopenexp = False
        lab_path = ""
        expfilepath = ""
        lab_path = functoret_labpath()
        expfilepath = lab_path
        If lab_path <> "" Then
            Me.ProgressBar1.Visible = True
            Me.ProgressBar1.Minimum = 0
            Me.ProgressBar1.Maximum = 100
            ' The bar advances 10, 30, 50, 70, 90 across the steps and is hidden before it would
            ' reach 110.
            Me.ProgressBar1.Value = intprocess
            intprocess = intprocess + 20
            Dim new_CP As DordeRen.CalranexCP
            new_CP = New DordeRen.CalranexCP
            new_CP.getdatabase_path = My.Application.Info.DirectoryPath
            Me.ProgressBar1.Value = intprocess
            intprocess = intprocess + 20
            ' callingmainform runs only while the stored flag is not yet set; the update below
            ' sets it, so later loads skip it.
            If statusof_ccp = False Then
                new_CP.callingmainform()
            End If
            Me.ProgressBar1.Value = intprocess
            intprocess = intprocess + 20
            Dim upcom As New OleDbCommand("update tempnetdes set statusof_netdes= no ,statusof_ccp= yes", con)
            upcom.ExecuteNonQuery()
            Me.ProgressBar1.Value = intprocess
            intprocess = intprocess + 20
            new_CP.loadthelab(lab_path)
            Me.ProgressBar1.Value = intprocess
            intprocess = intprocess + 20
            Me.ProgressBar1.Visible = False
            view_labmanual()
        Else
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
        End If

    End Sub
    ''' <summary>
    ''' Uses the same labname/labpath matching as view_labmanual, but returns the trimmed path as a
    ''' whole.
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim flag As Boolean = False
        Dim strviewlab As String = "load_labs1.txt"
        Dim strline As String
        Dim varstr() As String
        Dim varpath As String = "", strtempfilename As String = ""
        strtempfilename = App_path() & "\" & strviewlab
        If (File.Exists(strtempfilename)) Then
            Dim strsfilepath As FileStream = New FileStream(strtempfilename, FileMode.Open, FileAccess.Read)
            Dim mysinputfile As StreamReader = New StreamReader(strsfilepath)
            Do While mysinputfile.Peek <> -1
                strline = mysinputfile.ReadLine
                strline = Trim(strline)
                ' A blank line anywhere before the match ends the scan with a message and returns
                ' "". The caller then also shows its own failure message.
                If strline = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.OkOnly, "CYDEVEX")
                    mysinputfile.Close()
                    Return strline
                End If
                varstr = Split(strline, "=")
                varstr(0) = Trim(varstr(0))
                If varstr(0) = "labname" Then
                    If Trim(varstr(1)) = lab_name Then
                        flag = True
                    End If
                ElseIf varstr(0) = "labpath" Then
                    If flag = True Then
                        varpath = Trim(varstr(1))
                        Exit Do
                    End If
                End If
            Loop
            mysinputfile.Close()
        End If
        Return varpath
    End Function

    
End Class
