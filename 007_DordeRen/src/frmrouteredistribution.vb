''' <summary>
''' Collects a route-redistribution setup for RIP, EIGRP or OSPF, checks its numeric fields, turns
''' them into router command strings, and scores them against correct answers stored in an OleDb
''' database. The two combo boxes decide which text boxes are shown and which source protocols can
''' be redistributed. Each condfor_ function reads those boxes and stops at the first bad field; for
''' each good step it sets the shared prompt and query_rec and then calls multicmdlevelcheck2. Each
''' finished redistribution also builds a '#'-joined answer key, which checkfor_userans matches
''' against LabDemoGUI_CorAnswers rows for the current lab index and device. Matching rows are
''' marked, and once every row for that device is marked, labsuccess in Lab_DemoGUIAnswers and the
''' shared gblnlabsuccess flag are set.
''' </summary>
Public Class frmrouteredistribution
    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a close with reason UserClosing clears the shared blnisfrunning flag; closes for other
    ''' reasons, such as Windows shutdown or application exit, leave it as it was.
    ''' </summary>
    Private Sub frmrouteredistribution_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", , "Route Redistribution")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the redistribution into RIP and emits its commands, returning False at the first
    ''' empty or out-of-range field after showing a message and moving focus there. Out-of-range
    ''' text is also cleared, while empty text is left for the user to fill. Returns True when no
    ''' source is chosen, in which case only the router rip command is sent.
    ''' </summary>
    Private Function condfor_rip_protocol() As Boolean
        condfor_rip_protocol = True
        ' The router rip command is issued before any field is checked, so it goes out even when a
        ' later check fails. Each prompt and query_rec pair is assigned just before the
        ' parameterless multicmdlevelcheck2 call that follows it.
        prompt = "(config)#"
        query_rec = "router rip"
        multicmdlevelcheck2()
        If cboredistroute.Text <> "" Then
            Dim userans As String
            ' Comparisons against the combo text are exact, so they rely on it holding only the
            ' fixed item strings added in cboselprotocol_SelectedIndexChanged; its KeyPress
            ' handler blocks typing.
            If cboredistroute.Text = "EIGRP" Then
                If txtasprid.Text = "" Then
                    condfor_rip_protocol = False
                    MsgBox("Enter eigrp autonomous system number", , "CYDEVEX")
                    txtasprid.Focus()
                    Exit Function
                ElseIf checkfor_ASnumber1(txtasprid.Text) = False Then
                    condfor_rip_protocol = False
                    MsgBox("Invalid Autonomous System Number", , "CYDEVEX")
                    txtasprid.Text = ""
                    txtasprid.Focus()
                    Exit Function
                End If

                If txtmetric.Text <> "" Then
                    If check_metric(txtmetric.Text) = False Then
                        condfor_rip_protocol = False
                        MsgBox("Invalid metric value", , "CYDEVEX")
                        txtmetric.Text = ""
                        txtmetric.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter metric value", , "CYDEVEX")
                    condfor_rip_protocol = False
                    txtmetric.Focus()
                    Exit Function
                End If

                prompt = "(config-router)#"
                ' Example: AS 100 and metric 5 give "redistribute eigrp 100 metric 5" and the key
                ' "eigrp#100#metric#5"; keys are matched ignoring case in checkfor_userans.
                query_rec = "redistribute eigrp " & txtasprid.Text & " metric " & txtmetric.Text
                multicmdlevelcheck2()

                userans = "eigrp#" & txtasprid.Text & "#metric#" & txtmetric.Text
                checkfor_userans(userans)

            ElseIf cboredistroute.Text = "OSPF" Then
                If txtasprid.Text = "" Then
                    condfor_rip_protocol = False
                    MsgBox("Enter OSPF process id", , "CYDEVEX")
                    txtasprid.Focus()
                    Exit Function
                ElseIf checkfor_processid1(txtasprid.Text) = False Then
                    condfor_rip_protocol = False
                    MsgBox("Invalid OSPF process id", , "CYDEVEX")
                    txtasprid.Text = ""
                    txtasprid.Focus()
                    Exit Function
                End If

                If txtmetric.Text <> "" Then
                    If check_metric(txtmetric.Text) = False Then
                        condfor_rip_protocol = False
                        MsgBox("Invalid metric value", , "CYDEVEX")
                        txtmetric.Text = ""
                        txtmetric.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter metric value", , "CYDEVEX")
                    condfor_rip_protocol = False
                    txtmetric.Focus()
                    Exit Function
                End If

                prompt = "(config-router)#"
                query_rec = "redistribute ospf " & txtasprid.Text & " metric " & txtmetric.Text
                multicmdlevelcheck2()

                userans = "ospf#" & txtasprid.Text & "#metric#" & txtmetric.Text
                checkfor_userans(userans)

            ElseIf cboredistroute.Text = "static" Then
                If txtmetric.Text <> "" Then
                    If check_metric(txtmetric.Text) = False Then
                        condfor_rip_protocol = False
                        MsgBox("Invalid metric value", , "CYDEVEX")
                        txtmetric.Text = ""
                        txtmetric.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter metric value", , "CYDEVEX")
                    condfor_rip_protocol = False
                    txtmetric.Focus()
                    Exit Function
                End If

                prompt = "(config-router)#"
                query_rec = "redistribute static metric " & txtmetric.Text
                multicmdlevelcheck2()

                userans = "static#metric#" & txtmetric.Text
                checkfor_userans(userans)
            End If

        End If
    End Function

    ''' <summary>
    ''' Checks redistribution into EIGRP. The AS number must be 0–65535 before router eigrp is sent.
    ''' Then, for RIP, OSPF or static, the OSPF process id (OSPF only) and all five metric parts are
    ''' required, in the order metric, delay, reliability, load, MTU. The first failing field ends
    ''' the call with False, a message and focus on that field.
    ''' </summary>
    Private Function condfor_eigrp_protocol() As Boolean
        condfor_eigrp_protocol = True

        If txtasnumber.Text = "" Then
            MsgBox("Enter Autonomous System Number", , "CYDEVEX")
            condfor_eigrp_protocol = False
            txtasnumber.Focus()
            Exit Function
        ElseIf checkfor_ASnumber1(txtasnumber.Text) = False Then
            MsgBox("Invalid Autonomous System Number", , "CYDEVEX")
            condfor_eigrp_protocol = False
            txtasnumber.Text = ""
            txtasnumber.Focus()
            Exit Function
        End If

        prompt = "(config)#"
        query_rec = "router eigrp " & txtasnumber.Text
        multicmdlevelcheck2()

        If cboredistroute.Text <> "" Then
            ' Ranges enforced below: metric and delay 0–4294967295, reliability 0–255, load 1–255,
            ' MTU 1–4294967295, all inclusive.
            If cboredistroute.Text = "RIP" Or cboredistroute.Text = "OSPF" Or cboredistroute.Text = "static" Then

                If cboredistroute.Text = "OSPF" Then
                    If txtasprid.Text = "" Then
                        condfor_eigrp_protocol = False
                        MsgBox("Enter OSPF process id", , "CYDEVEX")
                        txtasprid.Focus()
                        Exit Function
                    ElseIf checkfor_processid1(txtasprid.Text) = False Then
                        condfor_eigrp_protocol = False
                        MsgBox("Invalid OSPF process id", , "CYDEVEX")
                        txtasprid.Text = ""
                        txtasprid.Focus()
                        Exit Function
                    End If
                End If

                If txtmetric.Text <> "" Then
                    If check_metric(txtmetric.Text) = False Then
                        condfor_eigrp_protocol = False
                        MsgBox("Invalid metric value", , "CYDEVEX")
                        txtmetric.Text = ""
                        txtmetric.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter metric value", , "CYDEVEX")
                    condfor_eigrp_protocol = False
                    txtmetric.Focus()
                    Exit Function
                End If

                If txtdelay.Text <> "" Then
                    If check_delay(txtdelay.Text) = False Then
                        condfor_eigrp_protocol = False
                        MsgBox("Invalid delay value", , "CYDEVEX")
                        txtdelay.Text = ""
                        txtdelay.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter delay value", , "CYDEVEX")
                    condfor_eigrp_protocol = False
                    txtdelay.Focus()
                    Exit Function
                End If

                If txtreliability.Text <> "" Then
                    If check_reliability(txtreliability.Text) = False Then
                        condfor_eigrp_protocol = False
                        MsgBox("Invalid reliability value", , "CYDEVEX")
                        txtreliability.Text = ""
                        txtreliability.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter reliability value", , "CYDEVEX")
                    condfor_eigrp_protocol = False
                    txtreliability.Focus()
                    Exit Function
                End If

                If txtload.Text <> "" Then
                    If check_load(txtload.Text) = False Then
                        condfor_eigrp_protocol = False
                        MsgBox("Invalid load value", , "CYDEVEX")
                        txtload.Text = ""
                        txtload.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter load value", , "CYDEVEX")
                    condfor_eigrp_protocol = False
                    txtload.Focus()
                    Exit Function
                End If

                If txtmtu.Text <> "" Then
                    If check_mtu(txtmtu.Text) = False Then
                        condfor_eigrp_protocol = False
                        MsgBox("Invalid MTU value", , "CYDEVEX")
                        txtmtu.Text = ""
                        txtmtu.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter MTU value", , "CYDEVEX")
                    condfor_eigrp_protocol = False
                    txtmtu.Focus()
                    Exit Function
                End If


            End If
            ' Unlike the RIP keys, these keys carry the router's own AS number right after the
            ' source protocol name.
            Dim userans As String
            If cboredistroute.Text = "static" Then
                prompt = "(config-router)#"
                ' Example: AS 100 with values 10000, 100, 255, 1, 1500 gives "redistribute static
                ' metric 10000 100 255 1 1500" and the key "static#100#10000#100#255#1#1500".
                query_rec = "redistribute static metric " & txtmetric.Text & " " & txtdelay.Text & " " & txtreliability.Text & " " & txtload.Text & " " & txtmtu.Text
                multicmdlevelcheck2()

                userans = "static#" & txtasnumber.Text & "#" & txtmetric.Text & "#" & txtdelay.Text & "#" & txtreliability.Text & "#" & txtload.Text & "#" & txtmtu.Text
                checkfor_userans(userans)

            ElseIf cboredistroute.Text = "RIP" Then
                prompt = "(config-router)#"
                query_rec = "redistribute rip metric " & txtmetric.Text & " " & txtdelay.Text & " " & txtreliability.Text & " " & txtload.Text & " " & txtmtu.Text
                multicmdlevelcheck2()

                userans = "rip#" & txtasnumber.Text & "#" & txtmetric.Text & "#" & txtdelay.Text & "#" & txtreliability.Text & "#" & txtload.Text & "#" & txtmtu.Text
                checkfor_userans(userans)

            ElseIf cboredistroute.Text = "OSPF" Then
                prompt = "(config-router)#"
                ' The OSPF key holds both numbers, the router AS first and then the OSPF process
                ' id, e.g. "ospf#100#1#10000#100#255#1#1500".
                query_rec = "redistribute ospf " & txtasprid.Text & " metric " & txtmetric.Text & " " & txtdelay.Text & " " & txtreliability.Text & " " & txtload.Text & " " & txtmtu.Text
                multicmdlevelcheck2()

                userans = "ospf#" & txtasnumber.Text & "#" & txtasprid.Text & "#" & txtmetric.Text & "#" & txtdelay.Text & "#" & txtreliability.Text & "#" & txtload.Text & "#" & txtmtu.Text
                checkfor_userans(userans)
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks redistribution into OSPF, where the process id must evaluate to exactly 1
    ''' (checkfor_processid) before router ospf is sent. Only a metric is needed, and every command
    ''' and key built here ends with the subnets keyword.
    ''' </summary>
    Private Function condfor_ospf_protocol() As Boolean
        Dim tmp1 As Long
        condfor_ospf_protocol = True
        If txtasnumber.Text = "" Then
            MsgBox("Enter OSPF Process id", , "CYDEVEX")
            condfor_ospf_protocol = False
            txtasnumber.Focus()
            Exit Function
        ElseIf checkfor_processid(txtasnumber.Text) = False Then
            condfor_ospf_protocol = False
            MsgBox("Invalid Process ID", , "CYDEVEX")
            txtasnumber.Text = ""
            txtasnumber.Focus()
            Exit Function
        End If

        prompt = "(config)#"
        query_rec = "router ospf " & txtasnumber.Text
        multicmdlevelcheck2()

        If cboredistroute.Text <> "" Then
            ' The metric is checked before the source-specific id, so for EIGRP a bad metric is
            ' reported ahead of a missing or invalid AS number.
            If cboredistroute.Text = "RIP" Or cboredistroute.Text = "EIGRP" Or cboredistroute.Text = "static" Then
                If txtmetric.Text <> "" Then
                    If check_metric(txtmetric.Text) = False Then
                        condfor_ospf_protocol = False
                        MsgBox("Invalid metric value", , "CYDEVEX")
                        txtmetric.Text = ""
                        txtmetric.Focus()
                        Exit Function
                    Else
                        ' CLng normalises the text, so "007" is sent and compared as 7 in both the
                        ' command and the answer key.
                        tmp1 = CLng(txtmetric.Text)
                    End If
                Else
                    MsgBox("Enter metric value", , "CYDEVEX")
                    condfor_ospf_protocol = False
                    txtmetric.Focus()
                    Exit Function
                End If
            End If

            Dim userans As String
            If cboredistroute.Text = "RIP" Then
                prompt = "(config-router)#"
                ' Example: process 1 and metric "20" give "redistribute rip metric 20 subnets" and
                ' the key "rip#1#20#subnets".
                query_rec = "redistribute rip metric " & tmp1 & " subnets"
                multicmdlevelcheck2()

                userans = "rip#" & txtasnumber.Text & "#" & tmp1 & "#subnets"
                checkfor_userans(userans)

            ElseIf cboredistroute.Text = "EIGRP" Then
                If txtasprid.Text = "" Then
                    condfor_ospf_protocol = False
                    MsgBox("Enter eigrp autonomous system number", , "CYDEVEX")
                    txtasprid.Focus()
                    Exit Function
                ElseIf checkfor_ASnumber1(txtasprid.Text) = False Then
                    condfor_ospf_protocol = False
                    MsgBox("Invalid Autonomous System Number", , "CYDEVEX")
                    txtasprid.Text = ""
                    txtasprid.Focus()
                    Exit Function
                End If
                prompt = "(config-router)#"
                query_rec = "redistribute eigrp " & txtasprid.Text & " metric " & tmp1 & " subnets"
                multicmdlevelcheck2()

                userans = "eigrp#" & txtasnumber.Text & "#" & txtasprid.Text & "#" & tmp1 & "#subnets"
                checkfor_userans(userans)

            ElseIf cboredistroute.Text = "static" Then
                prompt = "(config-router)#"
                query_rec = "redistribute static metric " & tmp1 & " subnets"
                multicmdlevelcheck2()

                userans = "static#" & txtasnumber.Text & "#" & tmp1 & "#subnets"
                checkfor_userans(userans)
            End If
        End If
    End Function

    ''' <summary>
    ''' Scores one answer key. Each stored correct answer for the current lab index and device is
    ''' compared to tmpuservalue ignoring case. Each match sets that row's userans to true, and
    ''' checkfor_corans then decides whether the device is complete. gblnlabsuccess starts False
    ''' here and only update_labanswerstable sets it True.
    ''' </summary>
    Private Sub checkfor_userans(tmpuservalue As String)
        gblnlabsuccess = False

        ' The lab index is concatenated into the SQL, while the device name goes in as the
        ' positional ? parameter; OleDb binds by position, so the AddWithValue name is only a
        ' label. Appending "" turns a Nothing device name into an empty string.
        Dim cmdresult As New OleDb.OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdresult.Parameters.AddWithValue("devname", deviceused & "")
        Dim datardr As OleDb.OleDbDataReader = cmdresult.ExecuteReader

        Dim dbdevname As String
        Dim dbcmdtext As String
        Dim dbcorans As String
        Dim dbuserans As String

        While datardr.Read
            ' Columns are read by ordinal. The update below filters on corans using the value from
            ' ordinal 3, so that position must hold the corans value.
            dbdevname = datardr(1)
            dbcmdtext = datardr(2)
            dbcorans = datardr(3)
            dbuserans = datardr(5)

            If dbdevname = deviceused Then
                If UCase(tmpuservalue) = UCase(dbcorans) Then
                    ' Every row for this lab and device with the same corans text is marked, so
                    ' duplicate correct answers are all set by one match.
                    Dim cmdresult1 As New OleDb.OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdresult1.Parameters.AddWithValue("devname", deviceused & "")
                    cmdresult1.Parameters.AddWithValue("corans", dbcorans & "")
                    cmdresult1.ExecuteNonQuery()

                    ' Completion is rechecked after each match, so update_labanswerstable can run
                    ' more than once in a pass, but it only writes while labsuccess is still
                    ' false.
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While

        datardr.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the number of answer rows for the current lab and device equals the number
    ''' already marked userans = yes. With no rows both counts are 0 and the result is True, though
    ''' checkfor_userans calls it only after a row has matched.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmdresult As New OleDb.OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdresult.Parameters.AddWithValue("devname", deviceused & "")
        Dim datardr As OleDb.OleDbDataReader = cmdresult.ExecuteReader
        Dim cor_ans_count As Integer

        datardr.Read()
        cor_ans_count = datardr(0)
        datardr.Close()

        Dim cmdresult1 As New OleDb.OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmdresult1.Parameters.AddWithValue("devname", deviceused & "")
        Dim datardr1 As OleDb.OleDbDataReader = cmdresult1.ExecuteReader
        Dim user_ans_count As Integer

        datardr1.Read()
        user_ans_count = datardr1(0)
        datardr1.Close()

        If cor_ans_count = user_ans_count Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    ''' <summary>
    ''' Marks the device's lab as passed once. If labsuccess is already true, nothing changes and
    ''' gblnlabsuccess stays False, so the flag reports only the change. When no Lab_DemoGUIAnswers
    ''' row exists, tmp_labsuccess stays False, the flag is still set, and the update changes no
    ''' rows.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim cmdresult As New OleDb.OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdresult.Parameters.AddWithValue("devname", deviceused & "")
        Dim datardr As OleDb.OleDbDataReader = cmdresult.ExecuteReader
        Dim tmp_labsuccess As Boolean

        If datardr.HasRows Then
            datardr.Read()
            tmp_labsuccess = datardr(0)
        End If

        datardr.Close()

        If tmp_labsuccess = False Then
            gblnlabsuccess = True
            Dim cmdresult1 As New OleDb.OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdresult1.Parameters.AddWithValue("devname", deviceused & "")
            cmdresult1.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' The range checks share one pattern: CDbl parses the text and the bounds are inclusive, so
    ''' "0" passes here and "4294967296" fails. Callers test for empty text first, because CDbl of
    ''' an empty string raises an exception rather than returning False.
    ''' </summary>
    Private Function check_metric(ByVal cmndvalue As String) As Boolean
        check_metric = False
        If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 4294967295 Then
            check_metric = True
        End If
    End Function

    Private Function check_delay(ByVal cmndvalue As String) As Boolean
        check_delay = False
        If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 4294967295 Then
            check_delay = True
        End If
    End Function

    Private Function check_reliability(ByVal cmndvalue As String) As Boolean
        check_reliability = False
        If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 255 Then
            check_reliability = True
        End If
    End Function


    ''' <summary>
    ''' Load, like MTU, starts at 1, so "0" is rejected here even though it passes
    ''' check_reliability.
    ''' </summary>
    Private Function check_load(ByVal cmndvalue As String) As Boolean
        check_load = False
        If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 255 Then
            check_load = True
        End If
    End Function

    Private Function check_mtu(ByVal cmndvalue As String) As Boolean
        check_mtu = False
        If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 4294967295 Then
            check_mtu = True
        End If
    End Function

    ''' <summary>
    ''' Swallowing every key keeps the combo's Text equal to one of its list items, which the exact
    ''' string comparisons in this form depend on.
    ''' </summary>
    Private Sub cboselprotocol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboselprotocol.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboredistroute_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboredistroute.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Integer.TryParse rejects non-numeric or overflowing text without an exception, and the value
    ''' must then lie in 0–65535: "70000" parses but fails, and "99999999999" fails to parse.
    ''' checkfor_ASnumber1 applies the same rule to AS numbers.
    ''' </summary>
    Private Function checkfor_processid1(ByVal cmndvalue As String) As Boolean
        checkfor_processid1 = False
        Dim tmpval As Integer
        If Integer.TryParse(cmndvalue, tmpval) AndAlso tmpval >= 0 And tmpval <= 65535 Then
            checkfor_processid1 = True
        End If
    End Function

    ''' <summary>
    ''' Unlike checkfor_processid1, this accepts only the value 1: "1" and "01" both give CDbl 1 and
    ''' pass, while "2" fails.
    ''' </summary>
    Private Function checkfor_processid(ByVal cmndvalue As String) As Boolean
        checkfor_processid = False
        If CDbl(cmndvalue) = 1 Then
            checkfor_processid = True
        End If
    End Function

    Private Function checkfor_ASnumber1(ByVal cmndvalue As String) As Boolean
        checkfor_ASnumber1 = False
        Dim tmpval As Integer
        If Integer.TryParse(cmndvalue, tmpval) AndAlso tmpval >= 0 And tmpval <= 65535 Then
            checkfor_ASnumber1 = True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the source list so the selected protocol cannot be redistributed into itself; for
    ''' example, EIGRP offers RIP, OSPF and static. static is added on every call, even when no
    ''' protocol is selected. RIP takes no process id or AS number here, so its box is hidden, and
    ''' the shared label switches between AS number and process id.
    ''' </summary>
    Private Sub cboselprotocol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboselprotocol.SelectedIndexChanged
        cboredistroute.Items.Clear()

        If cboselprotocol.Text <> "" Then
            If cboselprotocol.Text = "RIP" Then
                cboredistroute.Items.Add("OSPF")
                cboredistroute.Items.Add("EIGRP")
                lblasnumber.Visible = False
                txtasnumber.Visible = False
            ElseIf cboselprotocol.Text = "EIGRP" Then
                cboredistroute.Items.Add("RIP")
                cboredistroute.Items.Add("OSPF")
                lblasnumber.Visible = True
                txtasnumber.Visible = True
                lblasnumber.Text = "Autonomous System Number :"
            ElseIf cboselprotocol.Text = "OSPF" Then
                cboredistroute.Items.Add("RIP")
                cboredistroute.Items.Add("EIGRP")
                lblasnumber.Visible = True
                txtasnumber.Visible = True
                lblasnumber.Text = "Process Id :"
            End If
        End If
        cboredistroute.Items.Add("static")
    End Sub

    ''' <summary>
    ''' Shows the second id box for the sources that need one: an AS number for EIGRP and a process
    ''' id for OSPF.
    ''' </summary>
    Private Sub cboredistroute_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboredistroute.SelectedIndexChanged
        If cboredistroute.Text <> "" Then
            If cboredistroute.Text = "EIGRP" Then
                lblasprid.Text = "Autonomous System Number :"
                lblasprid.Visible = True
                txtasprid.Visible = True
            ElseIf cboredistroute.Text = "OSPF" Then
                lblasprid.Text = "Process Id :"
                lblasprid.Visible = True
                txtasprid.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typed characters other than digits are discarded, while control characters such as Backspace
    ''' still pass so the field can be edited. The same filter is used on the delay, load, metric,
    ''' MTU and reliability boxes.
    ''' </summary>
    Private Sub txtasnumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtasnumber.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdelay_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtdelay.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtload_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtload.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtmetric_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtmetric.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtmtu_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtmtu.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtreliability_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtreliability.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both id fields start hidden, and the combo handlers reveal them once a protocol or source is
    ''' picked.
    ''' </summary>
    Private Sub frmrouteredistribution_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblasnumber.Visible = False
        txtasnumber.Visible = False
        lblasprid.Visible = False
        txtasprid.Visible = False
    End Sub
End Class
