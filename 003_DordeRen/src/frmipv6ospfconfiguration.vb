''' <summary>
''' A Windows Forms dialog that turns IPv6 OSPF settings into configuration commands and grades them
''' against stored answers. Load fills the interface list from the database. OK then validates the
''' fields in three groups: interface enable, interface OSPF process/area, and router process with
''' router-id. For each group it sets the shared prompt and query_rec values and calls
''' multicmdlevelcheck2. It then builds a '#'-joined answer key and passes it to checkfor_userans,
''' which marks matching LabGUI_CorAnswers rows and may flag the lab as complete in Lab_GUIAnswers.
''' </summary>
Public Class frmipv6ospfconfiguration

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmipv6ospfconfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a UserClosing reason clears blnisfrunning; other close reasons, such as application
        ' exit or system shutdown, leave it as it was.
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        Dim tmpcmndvalue As String = ""
        If Not cbointerface.Text = "" Then
            ' prompt and query_rec are shared values that multicmdlevelcheck2 reads, so each pair
            ' must be set just before that call.
            prompt = "(config)#" : query_rec = "interface " & cbointerface.Text : Call multicmdlevelcheck2()
            If chkipv6enable.Checked = True Then
                prompt = "(config-if)#" : query_rec = "ipv6 enable" : Call multicmdlevelcheck2()
                ' The answer key joins the interface and command with '#', e.g. interface "Fa0/1"
                ' gives "Fa0/1#ipv6 enable".
                tmpcmndvalue = cbointerface.Text & "#" & "ipv6 enable" : Call checkfor_userans(tmpcmndvalue)
            End If
            ' The ids are checked only after the interface and ipv6 enable commands have been
            ' sent. An invalid id therefore exits with those steps already recorded, and the form
            ' stays open.
            If Not txtospfprocid.Text = "" Then
                If Not condfor_areaprocid(txtospfprocid.Text) Then
                    MsgBox("Invalid process id (value must be between 0-65535)", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtospfprocid.Text = "" : txtospfprocid.Focus() : Exit Sub
                End If
            End If
            If Not txtareaid.Text = "" Then
                If Not condfor_areaprocid(txtareaid.Text) Then
                    MsgBox("Invalid area id (value must be between 0-65535)", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtareaid.Text = "" : txtareaid.Focus() : Exit Sub
                End If
            End If
            ' Both the process id and the area id are needed. If only one is filled in, no OSPF
            ' interface command is sent and nothing is reported.
            If Not txtareaid.Text = "" And Not txtospfprocid.Text = "" Then
                If Not cbointerface.Text = "" Then
                    prompt = "(config)#" : query_rec = "interface " & cbointerface.Text : Call multicmdlevelcheck2()
                Else
                    MsgBox("Please select the interface", MsgBoxStyle.OkOnly, "CYDEVEX") : cbointerface.Focus() : Exit Sub
                End If
                prompt = "(config-if)#" : query_rec = "ipv6 ospf " & txtospfprocid.Text & " area " & txtareaid.Text : Call multicmdlevelcheck2()
                ' For example, interface "Fa0/1" with process 10 and area 0 gives the key
                ' "Fa0/1#10#0".
                tmpcmndvalue = cbointerface.Text & "#" & txtospfprocid.Text & "#" & txtareaid.Text : Call checkfor_userans(tmpcmndvalue)
            End If
        End If
        ' The router section does not depend on the interface section, so it also runs when no
        ' interface is selected.
        If Not txtospfrouterprocid.Text = "" Then
            If Not condfor_areaprocid(txtospfrouterprocid.Text) Then
                MsgBox("Invalid router process id (value must be between 0-65535)", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtospfrouterprocid.Text = "" : txtospfrouterprocid.Focus() : Exit Sub
            End If
            prompt = "config)#" : query_rec = "ipv6 router ospf " & txtospfrouterprocid.Text : Call multicmdlevelcheck2()
            ' For example, process 10 gives the key "ipv6 router ospf#10".
            tmpcmndvalue = "ipv6 router ospf" & "#" & txtospfrouterprocid.Text : Call checkfor_userans(tmpcmndvalue)
            ' A router-id is only used when a router process id was also given.
            If Not txtrouterid.Text = "" Then
                If Not CheckValidate(txtrouterid.Text) Then
                    MsgBox("Invalid router id", MsgBoxStyle.OkOnly, "CYDEVEX") : txtrouterid.Text = "" : txtrouterid.Focus() : Exit Sub
                End If

                prompt = "(config-router)#" : query_rec = "router-id " & txtrouterid.Text : Call multicmdlevelcheck2()
                tmpcmndvalue = "router-id" & "#" & txtrouterid.Text : Call checkfor_userans(tmpcmndvalue)
            End If
        End If
        ' The form closes only when no check failed. Every failed check exits earlier, clearing
        ' and focusing the field at fault.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads every correct-answer row for the current lab and device, compares the submitted key to
    ''' each, and marks matches. After each match it rechecks whether the device's answers are all
    ''' done.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        'Take the count of cor answers entry from the lab GUI answers table
        gblnlabsuccess = False
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        Dim tmpdvname, tmpuserans, tmpcorans, tmpcmndtype As String
        Do While dr.Read()
            ' Reads columns by position: 1 is the device name, 2 the command type, 3 the correct
            ' answer and 5 the user answer. Only 1 and 3 affect the outcome.
            tmpdvname = dr.Item(1) : tmpcmndtype = dr.Item(2) : tmpcorans = dr.Item(3) : tmpuserans = dr.Item(5)
            If tmpdvname = deviceused Then
                ' Both sides are upper-cased, so "IPV6 ENABLE" matches "ipv6 enable".
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    'update the user ans in the cor answers table
                    Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd1.Parameters.AddWithValue("@devname", deviceused)
                    cmd1.Parameters.AddWithValue("@corans", tmpcorans)
                    ' The update targets every row of this lab and device with the same correct
                    ' answer, so duplicate answer rows are marked together.
                    cmd1.ExecuteNonQuery()
                    'Check if total user ans and total cor ans are equal
                    Dim tmpblncheck As Boolean = checkfor_corans()
                    'update the user ans in the lab ans table
                    If tmpblncheck = True Then update_labanswerstable()
                End If
            End If
        Loop
        dr.Close()
    End Sub

    ''' <summary>
    ''' Counts all answer rows for the lab and device, then the rows marked as answered, and returns
    ''' True when the counts are equal. For example, 4 total and 3 marked gives False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader() : dr.Read() : Dim tmptotclvl As Integer = dr.Item(0) : dr.Close()
        ' yes is the Access Boolean literal, matching the true written by the update in
        ' checkfor_userans.
        cmd = New OleDb.OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        dr = cmd.ExecuteReader() : dr.Read() : Dim tmptotclvl1 As Integer = dr.Item(0) : dr.Close()
        If tmptotclvl = tmptotclvl1 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Sets labsuccess and gblnlabsuccess only on the first completion. If labsuccess is already
    ''' True, both are left unchanged.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim tmpblnans As Boolean
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            tmpblnans = dr.Item(0)
        End If
        dr.Close()
        ' If no row exists, tmpblnans keeps its default of False. The flag is then still set, even
        ' though the update changes no rows.
        If tmpblnans = False Then
            gblnlabsuccess = True
            cmd = New OleDb.OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("@devname", deviceused)
            cmd.ExecuteNonQuery()
        End If

    End Sub

    ''' <summary>
    ''' Callers pass only non-empty text. Text that is not numeric is treated as invalid, since the
    ''' keypress filters do not stop pasted text.
    ''' </summary>
    Private Function condfor_areaprocid(ByVal cmndvalue As String) As Boolean
        Dim tmpblnvalidcmnd As Boolean = False
        If IsNumeric(cmndvalue) AndAlso CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 65535 Then tmpblnvalidcmnd = True Else tmpblnvalidcmnd = False
        Return tmpblnvalidcmnd
    End Function

    ''' <summary>
    ''' Swallowing every keystroke means an interface can only be picked from the loaded list.
    ''' </summary>
    Private Sub cbointerface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbointerface.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtospfprocid_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtospfprocid.KeyPress
        ' Lets digits and control keys such as Backspace through. The Else branch has no effect.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True Else Exit Sub
    End Sub

    Private Sub txtospfrouterprocid_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtospfrouterprocid.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True Else Exit Sub
    End Sub

    Private Sub txtareaid_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtareaid.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True Else Exit Sub
    End Sub

    Private Sub frmipv6ospfconfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call fetch_interface()
    End Sub

    ''' <summary>
    ''' Looks up the device's ref index, then loads the interface names stored under that ref. Each
    ''' name is passed through functocheck_waninterfaces before it is added to the list.
    ''' </summary>
    Private Sub fetch_interface()
        Dim cmd As OleDb.OleDbCommand : Dim dr As OleDb.OleDbDataReader
        Dim tmpintname As String = "" : Dim tmprefindex As Integer = functoret_devindex()
        cmd = New OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=" & tmprefindex, con)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            tmpintname = dr.Item(0) : tmpintname = functocheck_waninterfaces(tmpintname) : cbointerface.Items.Add(tmpintname)
        Loop
        dr.Close()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row whose dev_name matches deviceused. If no row
    ''' matches, it returns 0, and fetch_interface then queries ref=0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim temprefindex As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        dr = cmd.ExecuteReader()
        ' On a single-line If, both Read and the assignment depend on HasRows.
        If dr.HasRows Then dr.Read() : temprefindex = dr.Item(0)
        dr.Close()
        Return temprefindex
    End Function

End Class
