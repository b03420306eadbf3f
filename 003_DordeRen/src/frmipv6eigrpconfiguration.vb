' Collects IPv6 EIGRP settings for the device in deviceused and grades them against stored lab
' answers. On OK, each filled-in setting loads the shared prompt and query_rec values, calls
' multicmdlevelcheck2, then builds an answer key and passes it to checkfor_userans. A matching
' LabGUI_CorAnswers row for the current lab and device is marked as answered. Once every row for
' that pair is marked, Lab_GUIAnswers is flagged as passed. Loading the form fills the interface
' list from riptbl rows whose ref is the device's index in rdevtble, all through the shared open
' connection con.
Imports System.Data.OleDb
Public Class frmipv6eigrpconfiguration

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a close that reports UserClosing clears blnisfrunning; any other close reason leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub frmipv6eigrpconfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    ''' <summary>
    ''' Settings are processed top to bottom, and each processed setting is graded right away, so
    ''' one OK click can mark several answers.
    ''' </summary>
    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        Dim tmpans As String
        ' Cleared once per OK, so a completion recorded by any check of this click stays reported.
        gblnlabsuccess = False
        If chkipv6unicastrouting.Checked = True Then
            prompt = "(config)#"
            query_rec = "ipv6 unicast-routing"
            multicmdlevelcheck2()
            tmpans = "ipv6 unicast-routing"
            checkfor_userans(tmpans)
        End If

        ' The interface-level steps (ipv6 enable, interface AS and no shutdown) run only when an
        ' interface has been chosen.
        If cbointerface.Text <> "" Then
            prompt = "(config)#"
            query_rec = "interface " & cbointerface.Text
            multicmdlevelcheck2()
            If chkenableipv6interface.Checked = True Then
                prompt = "(config-if)#"
                query_rec = "ipv6 enable"
                multicmdlevelcheck2()
                ' Interface keys take the form interface text, "#", then the command, so "E0"
                ' gives "E0#ipv6 enable".
                tmpans = cbointerface.Text & "#" & "ipv6 enable"
                checkfor_userans(tmpans)
            End If
            If txtasnumber.Text <> "" Then
                ' The KeyPress handler admits only digits, so Val here reads the whole text. For
                ' example, "70000" fails and "100" passes. On a failure, settings handled earlier
                ' in this click have already been graded, and the form stays open.
                If (Val(txtasnumber.Text) >= 0 And Val(txtasnumber.Text) <= 65535) Then
                Else
                    MsgBox("Invalid AS number (value must be between 0-65535)", vbOKOnly, "CYDEVEX")
                    txtasnumber.Text = ""
                    txtasnumber.Focus()
                    Exit Sub
                End If
                prompt = "(config)#"
                query_rec = "interface " & cbointerface.Text
                multicmdlevelcheck2()
                prompt = "(config-if)#"
                query_rec = "ipv6 eigrp " & txtasnumber.Text
                multicmdlevelcheck2()
                ' The key for the interface AS holds only the number after the "#", so "E0" with
                ' AS 100 gives "E0#100".
                tmpans = cbointerface.Text & "#" & txtasnumber.Text
                checkfor_userans(tmpans)
            End If
            If chknoshutdown.Checked = True Then
                prompt = "(config-if)#"
                query_rec = "no shutdown"
                multicmdlevelcheck2()
                tmpans = cbointerface.Text & "#" & "no shutdown"
                checkfor_userans(tmpans)
            End If
        End If

        ' The router process is handled even when no interface is chosen. Router keys use the
        ' fixed prefix "router#", so AS 100 gives "router#100".
        If txtrouterasnumber.Text <> "" Then
            If (Val(txtrouterasnumber.Text) >= 0 And Val(txtrouterasnumber.Text) <= 65535) Then
            Else
                MsgBox("Invalid AS number (value must be between 0-65535)", vbOKOnly, "CYDEVEX")
                txtrouterasnumber.Text = ""
                txtrouterasnumber.Focus()
                Exit Sub
            End If
            prompt = "(config)#"
            query_rec = "ipv6 router eigrp " & txtrouterasnumber.Text
            multicmdlevelcheck2()
            tmpans = "router#" & txtrouterasnumber.Text
            checkfor_userans(tmpans)
            ' The router-id is used only inside a router AS, and router no shutdown is checked
            ' only when a router-id is given as well.
            If txtrouterid.Text <> "" Then
                If (CheckValidate(txtrouterid.Text) = False) Then
                    MsgBox("Invalid router id")
                    txtrouterid.Text = ""
                    txtrouterid.Focus()
                    Exit Sub
                End If
                prompt = "(config-router)#"
                query_rec = "router-id " & txtrouterid.Text
                multicmdlevelcheck2()
                tmpans = "router#" & txtrouterid.Text
                checkfor_userans(tmpans)
                If chkrouternoshutdown.Checked = True Then
                    prompt = "(config-router)#"
                    query_rec = "no shutdown"
                    multicmdlevelcheck2()
                    tmpans = "router#" & "no shutdown"
                    checkfor_userans(tmpans)
                End If
            End If
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Marks as answered every row for this lab and device whose stored answer equals the key,
    ''' ignoring case. After each match it tests whether the lab is now complete.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        Dim strquery As String
        Dim strans As String
        Dim exactans As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim device As String
        Dim userans As String
        strquery = "select * from LabGUI_CorAnswers where labind=? and devname=?"
        cmd = New OleDbCommand(strquery, con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            device = dr(1)
            strans = dr(2)
            exactans = dr(3)
            userans = dr(5)
            ' Repeats the device test from the query's own filter, so only rows for deviceused are
            ' compared.
            If device = deviceused Then
                If UCase(tmpuservalue) = UCase(exactans) Then
                    Dim cmd1 As OleDbCommand
                    Dim tmpquery As String
                    tmpquery = "update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?"
                    cmd1 = New OleDbCommand(tmpquery, con)
                    cmd1.Parameters.AddWithValue("@labind", gintlabind)
                    cmd1.Parameters.AddWithValue("@devname", deviceused)
                    cmd1.Parameters.AddWithValue("@corans", exactans)
                    cmd1.ExecuteNonQuery()
                    ' Completion is tested after each individual match, so the success update can
                    ' run as soon as the final missing answer is recorded.
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If
        Loop
        dr.Close()
    End Sub
    ''' <summary>
    ''' Compares the total number of answer rows for this lab and device with the number already
    ''' marked. For example, with 5 rows of which 5 are marked, it returns True. It is only called
    ''' after a match, so at least one row exists.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim totalcount As Integer
        Dim totalactual As Integer
        Dim query As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        query = "select count(*) from LabGUI_CorAnswers where labind=? and devname=?"
        cmd = New OleDbCommand(query, con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        dr = cmd.ExecuteReader()
        dr.Read()
        totalcount = dr(0)
        dr.Close()
        query = "SELECT count(*) FROM LabGUI_CorAnswers where labind=? and userans = yes and devname=?"
        cmd = New OleDbCommand(query, con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        dr = cmd.ExecuteReader()
        dr.Read()
        totalactual = dr(0)
        dr.Close()
        ' If the two counts are equal, every expected answer has been given.
        If totalcount = totalactual Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub update_labanswerstable()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim query As String
        Dim blnsuccess As Boolean
        query = "select labsuccess from Lab_GUIAnswers where labind=? and devname=?"
        cmd = New OleDbCommand(query, con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        dr = cmd.ExecuteReader()
        ' When a row exists, blnsuccess takes its labsuccess value.
        If dr.HasRows = True Then
            dr.Read()
            blnsuccess = dr(0)
        End If
        dr.Close()
        ' With no Lab_GUIAnswers row, blnsuccess stays False, so the flag is still set and the
        ' update changes nothing. A lab already passed leaves the flag as it is.
        If blnsuccess = False Then
            gblnlabsuccess = True
            query = "update Lab_GUIAnswers set labsuccess=yes where labind=? and devname=?"
            cmd = New OleDbCommand(query, con)
            cmd.Parameters.AddWithValue("@labind", gintlabind)
            cmd.Parameters.AddWithValue("@devname", deviceused)
            cmd.ExecuteNonQuery()
        End If
    End Sub

    Private Sub txtasnumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtasnumber.KeyPress
        ' Rejects every key that is neither a digit nor a control character. Setting Handled keeps
        ' the character out of the box, while control keys such as Backspace still work.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        Else
        End If
    End Sub

    Private Sub txtrouterasnumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtrouterasnumber.KeyPress
        ' Applies the same digit-only filter to the router AS box, which keeps Val in butok_Click
        ' working on whole-number text.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        Else
        End If
    End Sub

    Private Sub frmipv6eigrpconfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fetch_interface()
    End Sub
    ''' <summary>
    ''' Adds one combo item for each interface row that belongs to the current device. Each name is
    ''' passed through functocheck_waninterfaces before it is listed.
    ''' </summary>
    Private Sub fetch_interface()
        Dim tmpinterface As String
        Dim cmd As OleDbCommand
        Dim strquery As String
        Dim dr As OleDbDataReader
        Dim refindex As Integer
        tmpinterface = ""
        refindex = functoret_devindex()
        ' The refindex value is put directly into the query text. If the device was not found, it
        ' stays at the Integer default of 0.
        strquery = "select int_name from " & riptbl & " where ref=" & refindex
        cmd = New OleDbCommand(strquery, con)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            tmpinterface = dr(0)
            tmpinterface = functocheck_waninterfaces(tmpinterface)
            cbointerface.Items.Add(tmpinterface)
        Loop
        dr.Close()
    End Sub
    ''' <summary>
    ''' Returns the first column of the first rdevtble row whose dev_name equals deviceused, or 0
    ''' when no row matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim strquery As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim refindex As Integer
        strquery = "SELECT * from " & rdevtble & " where dev_name = ? "
        cmd = New OleDbCommand(strquery, con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            refindex = dr(0)
        End If
        dr.Close()
        Return refindex
    End Function
End Class
