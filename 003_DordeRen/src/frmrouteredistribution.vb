' Collects a routing-protocol choice and a route source to redistribute from the user, checks the
' numeric fields, then builds router configuration lines and grades them against stored lab
' answers. The OK handler sends control to one of three protocol-specific builders. Each builder
' validates fields in a fixed order and stops at the first failure with a message and focus on
' that field. It assigns the shared prompt and query_rec as a pair right before each
' multicmdlevelcheck2 call. It also encodes the same choice as a '#'-separated answer string for
' checkfor_userans, which marks matching rows in LabGUI_CorAnswers and sets lab success once every
' row for the device is answered.
Imports System.Data.OleDb
Imports System.Object
Imports System.Data.Sql
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
''' <summary>
''' Form state lives in the controls; results leave through the shared prompt, query_rec,
''' gblnlabsuccess and blnisfrunning values and the OleDb connection con.
''' </summary>
Public Class frmrouteredistribution
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Only a UserClosing close clears blnisfrunning; other close reasons, such as a system
    ''' shutdown, leave it as it was.
    ''' </summary>
    Private Sub frmrouteredistribution_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub
    ''' <summary>
    ''' A False result from a builder keeps the form open so the user can correct the focused field.
    ''' An empty or unmatched protocol closes the form without building anything.
    ''' </summary>
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        If cboselprotocol.Text <> "" Then
            If cboselprotocol.Text = "RIP" Then
                If condfor_rip_protocol() = False Then
                    Exit Sub
                End If
            ElseIf cboselprotocol.Text = "EIGRP" Then
                If condfor_eigrp_protocol() = False Then
                    Exit Sub
                End If
            ElseIf cboselprotocol.Text = "OSPF" Then
                If condfor_ospf_protocol() = False Then
                    Exit Sub
                End If
            End If
        End If
        Close()
    End Sub
    ''' <summary>
    ''' Builds the RIP lines. Note that "router rip" goes to multicmdlevelcheck2 before any field is
    ''' checked, so it has already run even when a later check fails and False comes back. With no
    ''' redistribution source chosen, only that line is issued and True is returned.
    ''' </summary>
    Private Function condfor_rip_protocol() As Boolean
        Dim blnstate = True
        prompt = "(config)#"
        query_rec = "router rip"
        multicmdlevelcheck2()
        ' The three branches correspond to the items cboselprotocol_SelectedIndexChanged lists for
        ' RIP: OSPF, EIGRP and static.
        If cboredistroute.Text <> "" Then
            Dim tmpuservalue As String
            If cboredistroute.Text = "EIGRP" Then
                If txtasprid.Text = "" Then
                    blnstate = False
                    MsgBox("Enter eigrp autonomous system number", , "CYDEVEX")
                    txtasprid.Focus()
                    Exit Function
                Else
                    If checkfor_ASnumber1(txtasprid.Text) = False Then
                        blnstate = False
                        MsgBox("Invalid Autonomous System Number", , "CYDEVEX")
                        txtasprid.Text = ""
                        txtasprid.Focus()
                        Exit Function
                    End If
                    If txtmetric.Text <> "" Then
                        If check_metric(txtmetric.Text) = False Then
                            blnstate = False
                            MsgBox("Invalid metric value", , "CYDEVEX")
                            txtmetric.Text = ""
                            txtmetric.Focus()
                            Exit Function
                        End If
                    Else
                        MsgBox("Enter metric value", , "CYDEVEX")
                        blnstate = False
                        txtmetric.Focus()
                        Exit Function
                    End If
                End If
                prompt = "(config-router)#"
                ' Example: AS 100 and metric 5 give "redistribute eigrp 100 metric 5" and the
                ' answer "eigrp#100#metric#5". That answer must match the stored row's text,
                ' ignoring case.
                query_rec = "redistribute eigrp " & txtasprid.Text & " metric " & txtmetric.Text
                multicmdlevelcheck2()
                tmpuservalue = "eigrp#" & txtasprid.Text & "#metric#" & txtmetric.Text
                checkfor_userans(tmpuservalue)
            ElseIf cboredistroute.Text = "OSPF" Then
                If txtasprid.Text = "" Then
                    blnstate = False
                    MsgBox("Enter OSPF process id", , "CYDEVEX")
                    txtasprid.Focus()
                    Exit Function
                Else
                    ' OSPF process ids here use checkfor_processid1 (0 to 65535), not the stricter
                    ' checkfor_processid used when OSPF is the main protocol.
                    If checkfor_processid1(txtasprid.Text) = False Then
                        blnstate = False
                        MsgBox("Invalid OSPF process id", , "CYDEVEX")
                        txtasprid.Text = ""
                        txtasprid.Focus()
                        Exit Function
                    End If
                    If txtmetric.Text <> "" Then
                        If check_metric(txtmetric.Text) = False Then
                            blnstate = False
                            MsgBox("Invalid metric value", , "CYDEVEX")
                            txtmetric.Text = ""
                            txtmetric.Focus()
                            Exit Function
                        End If
                    Else
                        MsgBox("Enter metric value", , "CYDEVEX")
                        blnstate = False
                        txtmetric.Focus()
                        Exit Function
                    End If
                End If
                prompt = "(config-router)#"
                query_rec = "redistribute ospf " & txtasprid.Text & " metric " & txtmetric.Text
                multicmdlevelcheck2()
                tmpuservalue = "ospf#" & txtasprid.Text & "#metric#" & txtmetric.Text
                checkfor_userans(tmpuservalue)
            ElseIf cboredistroute.Text = "static" Then
                If txtmetric.Text <> "" Then
                    If check_metric(txtmetric.Text) = False Then
                        blnstate = False
                        MsgBox("Invalid metric value", , "CYDEVEX")
                        txtmetric.Text = ""
                        txtmetric.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox("Enter metric value", , "CYDEVEX")
                    blnstate = False
                    txtmetric.Focus()
                    Exit Function
                End If
                prompt = "(config-router)#"
                query_rec = "redistribute static metric " & txtmetric.Text
                multicmdlevelcheck2()
                tmpuservalue = "static#metric#" & txtmetric.Text
                checkfor_userans(tmpuservalue)
            End If
        End If
        ' Reaching here means every check passed, so the result is True. Each failure path returns
        ' early, and since blnstate is False on those paths the function returns False there.
        Return blnstate
    End Function
    ''' <summary>
    ''' Builds the EIGRP lines, including a five-part metric (metric, delay, reliability, load, MTU)
    ''' for every source.
    ''' </summary>
    Private Function condfor_eigrp_protocol() As Boolean
        Dim blnstate = True
        ' An empty AS number does not exit early, but blnstate is False and the Else branch is
        ' skipped, so False is still returned and nothing is sent.
        If txtasnumber.Text = "" Then
            MsgBox("Enter Autonomous System Number", , "CYDEVEX")
            blnstate = False
            txtasnumber.Focus()
        Else
            If checkfor_ASnumber1(txtasnumber.Text) = False Then
                MsgBox("Invalid Autonomous System Number", , "CYDEVEX")
                blnstate = False
                txtasnumber.Text = ""
                txtasnumber.Focus()
                Exit Function
            Else
                ' The router line is sent only after the AS number passes checkfor_ASnumber1,
                ' unlike the RIP builder.
                prompt = "(config)#"
                query_rec = "router eigrp " & txtasnumber.Text
                multicmdlevelcheck2()
                If cboredistroute.Text <> "" Then
                    ' Only an OSPF source needs the extra process id. All three sources then go
                    ' through the same five checks in a fixed order: metric, delay, reliability,
                    ' load, MTU.
                    If cboredistroute.Text = "RIP" Or cboredistroute.Text = "OSPF" Or cboredistroute.Text = "static" Then
                        If cboredistroute.Text = "OSPF" Then
                            If txtasprid.Text = "" Then
                                blnstate = False
                                MsgBox("Enter OSPF process id", , "CYDEVEX")
                                txtasprid.Focus()
                                Exit Function
                            Else
                                If checkfor_processid1(txtasprid.Text) = False Then
                                    blnstate = False
                                    MsgBox("Invalid OSPF process id", , "CYDEVEX")
                                    txtasprid.Text = ""
                                    txtasprid.Focus()
                                    Exit Function
                                End If
                            End If
                        End If
                        If txtmetric.Text <> "" Then
                            If check_metric(txtmetric.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid metric value", , "CYDEVEX")
                                txtmetric.Text = ""
                                txtmetric.Focus()
                                Exit Function
                            End If
                        Else
                            MsgBox("Enter metric value", , "CYDEVEX")
                            blnstate = False
                            txtmetric.Focus()
                            Exit Function
                        End If
                        If txtdelay.Text <> "" Then
                            If check_delay(txtdelay.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid delay value", , "CYDEVEX")
                                txtdelay.Text = ""
                                txtdelay.Focus()
                                Exit Function
                            End If
                        Else
                            MsgBox("Enter delay value", , "CYDEVEX")
                            blnstate = False
                            txtdelay.Focus()
                            Exit Function
                        End If
                        If txtreliability.Text <> "" Then
                            If check_reliability(txtreliability.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid reliability value", , "CYDEVEX")
                                txtreliability.Text = ""
                                txtreliability.Focus()
                                Exit Function
                            End If
                        Else
                            MsgBox("Enter reliability value", , "CYDEVEX")
                            blnstate = False
                            txtreliability.Focus()
                            Exit Function
                        End If
                        If txtload.Text <> "" Then
                            If check_load(txtload.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid load value", , "CYDEVEX")
                                txtload.Text = ""
                                txtload.Focus()
                                Exit Function
                            End If
                        Else
                            MsgBox("Enter load value", , "CYDEVEX")
                            blnstate = False
                            txtload.Focus()
                            Exit Function
                        End If

                        If txtmtu.Text <> "" Then
                            If check_mtu(txtmtu.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid MTU value", , "CYDEVEX")
                                txtmtu.Text = ""
                                txtmtu.Focus()
                                Exit Function
                            End If
                        Else
                            MsgBox("Enter MTU value", , "CYDEVEX")
                            blnstate = False
                            txtmtu.Focus()
                            Exit Function
                        End If
                    End If
                    ' The order of the five values in each command follows the validation order
                    ' above.
                    Dim tmpuservalue As String
                    If cboredistroute.Text = "static" Then
                        prompt = "(config-router)#"
                        ' Example: metric 10000, delay 100, reliability 255, load 1, MTU 1500 give
                        ' "redistribute static metric 10000 100 255 1 1500".
                        query_rec = "redistribute static metric " & txtmetric.Text & " " & txtdelay.Text & " " & txtreliability.Text & " " & txtload.Text & " " & txtmtu.Text
                        multicmdlevelcheck2()
                        ' Unlike the RIP builder, the EIGRP answer strings carry the main AS
                        ' number after the source name, e.g. "static#100#10000#100#255#1#1500" for
                        ' AS 100.
                        tmpuservalue = "static#" & txtasnumber.Text & "#" & txtmetric.Text & "#" & txtdelay.Text & "#" & txtreliability.Text & "#" & txtload.Text & "#" & txtmtu.Text
                        checkfor_userans(tmpuservalue)
                    ElseIf cboredistroute.Text = "RIP" Then
                        prompt = "(config-router)#"
                        query_rec = "redistribute rip metric " & txtmetric.Text & " " & txtdelay.Text & " " & txtreliability.Text & " " & txtload.Text & " " & txtmtu.Text
                        multicmdlevelcheck2()
                        tmpuservalue = "rip#" & txtasnumber.Text & "#" & txtmetric.Text & "#" & txtdelay.Text & "#" & txtreliability.Text & "#" & txtload.Text & "#" & txtmtu.Text
                        checkfor_userans(tmpuservalue)
                    ElseIf cboredistroute.Text = "OSPF" Then
                        prompt = "(config-router)#"
                        query_rec = "redistribute ospf " & txtasprid.Text & " metric " & txtmetric.Text & " " & txtdelay.Text & " " & txtreliability.Text & " " & txtload.Text & " " & txtmtu.Text
                        multicmdlevelcheck2()
                        ' The OSPF answer holds both ids: the EIGRP AS first, then the OSPF
                        ' process id, then the five metric values.
                        tmpuservalue = "ospf#" & txtasnumber.Text & "#" & txtasprid.Text & "#" & txtmetric.Text & "#" & txtdelay.Text & "#" & txtreliability.Text & "#" & txtload.Text & "#" & txtmtu.Text
                        checkfor_userans(tmpuservalue)
                    End If
                End If
            End If
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Builds the OSPF lines. Each redistribution gets a single metric and the "subnets" keyword.
    ''' </summary>
    Private Function condfor_ospf_protocol() As Boolean
        Dim blnstate = True
        If txtasnumber.Text = "" Then
            MsgBox("Enter OSPF Process id", , "CYDEVEX")
            blnstate = False
            txtasnumber.Focus()
        Else
            ' checkfor_processid accepts only a value equal to 1, so "1" or "01" pass and any
            ' other process id is refused here.
            If checkfor_processid(txtasnumber.Text) = False Then
                blnstate = False
                MsgBox("Invalid Process ID", , "CYDEVEX")
                txtasnumber.Text = ""
                txtasnumber.Focus()
                Exit Function
            Else
                ' tmpmetric is filled only when a source is chosen. It holds the metric as a
                ' number, so leading zeros vanish: "007" becomes 7 in both the command and the
                ' answer string.
                Dim tmpmetric As Long
                Dim tmpuservalue As String
                prompt = "(config)#"
                query_rec = "router ospf " & txtasnumber.Text
                multicmdlevelcheck2()
                If cboredistroute.Text <> "" Then
                    ' The metric is checked before the source-specific fields, so for EIGRP an
                    ' invalid metric is reported before a missing AS number.
                    If cboredistroute.Text = "RIP" Or cboredistroute.Text = "EIGRP" Or cboredistroute.Text = "static" Then
                        If txtmetric.Text <> "" Then
                            If check_metric(txtmetric.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid metric value", , "CYDEVEX")
                                txtmetric.Text = ""
                                txtmetric.Focus()
                                Exit Function

                            End If
                            tmpmetric = txtmetric.Text
                        Else
                            MsgBox("Enter metric value", , "CYDEVEX")
                            blnstate = False
                            txtmetric.Focus()
                            Exit Function
                        End If
                    End If
                    If cboredistroute.Text = "RIP" Then
                        prompt = "(config-router)#"
                        query_rec = "redistribute rip metric " & tmpmetric & " subnets"
                        multicmdlevelcheck2()
                        ' Example: process id 1 and metric 7 give "redistribute rip metric 7
                        ' subnets" and the answer "rip#1#7#subnets".
                        tmpuservalue = "rip#" & txtasnumber.Text & "#" & tmpmetric & "#subnets"
                        checkfor_userans(tmpuservalue)
                    ElseIf cboredistroute.Text = "EIGRP" Then
                        ' The EIGRP AS number is checked only after the metric, and the command is
                        ' sent only when both are valid.
                        If txtasprid.Text = "" Then
                            blnstate = False
                            MsgBox("Enter eigrp autonomous system number", , "CYDEVEX")
                            txtasprid.Focus()
                            Exit Function
                        Else
                            If checkfor_ASnumber1(txtasprid.Text) = False Then
                                blnstate = False
                                MsgBox("Invalid Autonomous System Number", , "CYDEVEX")
                                txtasprid.Text = ""
                                txtasprid.Focus()
                                Exit Function

                            Else
                                prompt = "(config-router)#"
                                query_rec = "redistribute eigrp " & txtasprid.Text & " metric " & tmpmetric & " subnets"
                                multicmdlevelcheck2()
                                tmpuservalue = "eigrp#" & txtasnumber.Text & "#" & txtasprid.Text & "#" & tmpmetric & "#subnets"
                                checkfor_userans(tmpuservalue)
                            End If
                        End If
                    ElseIf cboredistroute.Text = "static" Then
                        prompt = "(config-router)#"
                        query_rec = "redistribute static metric " & tmpmetric & " subnets"
                        multicmdlevelcheck2()
                        tmpuservalue = "static#" & txtasnumber.Text & "#" & tmpmetric & "#subnets"
                        checkfor_userans(tmpuservalue)
                    End If
                End If
            End If
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Grades one answer string against the expected rows for the current lab (gintlabind) and
    ''' device (deviceused). A match marks the row answered, and once every row is answered the lab
    ''' is flagged as passed.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        ' Clearing the flag first means it ends True only if this call reaches
        ' update_labanswerstable and that method sets it.
        gblnlabsuccess = False
        Dim cmd As New OleDbCommand("select * from LabGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim RdrLookUp As OleDbDataReader = cmd.ExecuteReader()
        While RdrLookUp.Read
            ' Columns are read by position. Ordinal 3 is the expected answer, and the same value
            ' is passed as corans in the update below, so that update targets the matching row.
            Dim tmpdevname As String = RdrLookUp(1)
            Dim dno As String = RdrLookUp(2)
            Dim tmpproval As String = RdrLookUp(3)
            Dim tmpansstatus As String = RdrLookUp(5)
            If tmpdevname = deviceused Then
                ' The comparison ignores case, so "EIGRP#100#metric#5" matches a stored
                ' "eigrp#100#metric#5".
                If UCase(tmpuservalue) = UCase(tmpproval) Then
                    ' The update runs while RdrLookUp is still open on the same connection, and
                    ' the completeness check below runs right after it inside the loop.
                    cmd = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmd.Parameters.AddWithValue("@labind", gintlabind)
                    cmd.Parameters.AddWithValue("@devname", deviceused)
                    cmd.Parameters.AddWithValue("@corans", tmpproval)
                    cmd.ExecuteNonQuery()
                    ' Completeness is checked after each marked row, so the lab can be flagged on
                    ' the very answer that fills the last row.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        RdrLookUp.Close()
    End Sub
    ''' <summary>
    ''' Returns True when every LabGUI_CorAnswers row for this lab and device has userans set.
    ''' Example: 3 rows with 3 answered gives True, and 3 rows with 2 answered gives False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmd As New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim rdr = cmd.ExecuteReader()
        rdr.Read()
        Dim tmptotalcount As Integer = rdr(0)
        rdr.Close()
        ' The second count has the same filter as the first plus userans = yes, so it can never be
        ' larger than the total.
        cmd = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        rdr = cmd.ExecuteReader()
        rdr.Read()
        Dim tmpanscount As Integer = rdr(0)
        rdr.Close()
        If tmptotalcount = tmpanscount Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sets gblnlabsuccess and stores labsuccess only the first time. If Lab_GUIAnswers already
    ''' shows success, nothing changes and the flag stays False from checkfor_userans.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim tmpbln As Boolean
        Dim cmd As New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim rdr As OleDbDataReader = cmd.ExecuteReader
        ' With no row for this lab and device, tmpbln keeps its default False, so the flag is
        ' still raised and the update matches no rows.
        If rdr.HasRows Then
            rdr.Read()
            tmpbln = rdr(0)
        End If
        rdr.Close()
        If tmpbln = False Then
            gblnlabsuccess = True
            cmd = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmd.Parameters.AddWithValue("@labind", gintlabind)
            cmd.Parameters.AddWithValue("@devname", deviceused)
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' The string is converted to a number for each comparison, so leading zeros are ignored. The
    ''' upper bound is 4294967295 (2^32 - 1), so "4294967296" fails. An empty field never gets here
    ''' because callers check for it first.
    ''' </summary>
    Private Function check_metric(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Delay uses the same 0 to 4294967295 range as the metric.
    ''' </summary>
    Private Function check_delay(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Reliability must be 0 to 255. For example, 256 fails.
    ''' </summary>
    Private Function check_reliability(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 0 And cmndvalue <= 255 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Load must be 1 to 255, so unlike reliability a 0 is refused.
    ''' </summary>
    Private Function check_load(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 1 And cmndvalue <= 255 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' MTU must be 1 to 4294967295, so 0 is refused.
    ''' </summary>
    Private Function check_mtu(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 1 And cmndvalue <= 4294967295 Then
            blnstate = True
        End If
        Return blnstate
    End Function

    ''' <summary>
    ''' Marking every key as handled stops typing, so the text can come only from a list selection.
    ''' The builders' string comparisons rely on that.
    ''' </summary>
    Private Sub cboselprotocol_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboselprotocol.KeyPress
        e.Handled = True
    End Sub
    Private Sub cboredistroute_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboredistroute.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Accepts 0 to 65535. It is used for a process id entered as a redistribution source.
    ''' </summary>
    Private Function checkfor_processid1(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 0 And cmndvalue <= 65535 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Accepts only a value equal to 1. It is used for the main OSPF process id.
    ''' </summary>
    Private Function checkfor_processid(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue = 1 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' Accepts AS numbers from 0 to 65535, both for the main EIGRP process and for an EIGRP source.
    ''' </summary>
    Private Function checkfor_ASnumber1(ByVal cmndvalue As String) As Boolean
        Dim blnstate As Boolean = False
        If cmndvalue >= 0 And cmndvalue <= 65535 Then
            blnstate = True
        End If
        Return blnstate
    End Function
    ''' <summary>
    ''' The source list is rebuilt on each protocol change, so it never offers the chosen protocol
    ''' as its own source. The shared txtasnumber box is relabelled as AS number or process id to
    ''' suit the protocol.
    ''' </summary>
    Private Sub cboselprotocol_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboselprotocol.SelectedIndexChanged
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
        ' "static" is added after the Clear in every case, even when no protocol is selected.
        cboredistroute.Items.Add("static")
    End Sub

    ''' <summary>
    ''' The id box is shown for EIGRP or OSPF sources. Choosing static leaves its visibility as it
    ''' was.
    ''' </summary>
    Private Sub cboredistroute_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboredistroute.SelectedIndexChanged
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
    ''' Only digits and control keys such as backspace reach the box. This keeps the later numeric
    ''' conversions in the check functions from seeing letters typed in.
    ''' </summary>
    Private Sub txtasnumber_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtasnumber.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        Else

        End If
    End Sub

    Private Sub txtdelay_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtdelay.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        Else

        End If
    End Sub

    Private Sub txtload_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtload.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        Else

        End If
    End Sub

    Private Sub txtmetric_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtmetric.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        Else

        End If
    End Sub

    Private Sub txtmtu_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtmtu.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        Else

        End If
    End Sub

    Private Sub txtreliability_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtreliability.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        Else

        End If
    End Sub

    ''' <summary>
    ''' Same digit-only filter as the other numeric boxes, for the EIGRP AS number or OSPF process
    ''' id of the source.
    ''' </summary>
    Private Sub txtasprid_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtasprid.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            ' Stop character from being entered into control.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both id pairs start hidden. The two SelectedIndexChanged handlers reveal them once a
    ''' protocol or source needs them.
    ''' </summary>
    Private Sub frmrouteredistribution_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        lblasnumber.Visible = False
        txtasnumber.Visible = False
        lblasprid.Visible = False
        txtasprid.Visible = False
    End Sub
End Class
