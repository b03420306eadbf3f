' A form for choosing a device show command from a fixed list, with an optional port or DLCI
' number typed in or picked, and sending it through the shared command path. The form then checks
' the sent text against the current lab's stored answers. The click handler builds the
' module-level query_rec, sets prompt, calls multicmdlevelcheck2, and then displays device, prompt
' and buffer1. The answer check runs checkfor_userans, then checkfor_corans, then
' update_labanswerstable, all on the shared connection con. They are scoped by gintlabind and
' deviceused, and they leave the result in gblnlabsuccess.
Imports System.Data.OleDb

Public Class frmiosshowcommands

#Region "Form Events"
    Private Sub frmiosshowcommands_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user clears blnisfrunning; other close reasons leave the
        ' flag as it was.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    ''' <summary>
    ''' The port label and inputs start hidden and only reappear when a selected command needs an
    ''' interface or DLCI argument.
    ''' </summary>
    Private Sub fromiosshowcommands_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        fillshowcmdsin_combobox()

        'Make port and plain-text boxes invisible
        lblportnum.Visible = False
        txtportnumber.Visible = False
        cbointport.Visible = False

    End Sub

#End Region

#Region "Subs/Functions"
    ''' <summary>
    ''' The box is cleared first so that repeated calls do not duplicate entries. A dev_used_ind of
    ''' 1 loads the long list and 2 loads the short one. Any other value leaves the box empty, so
    ''' the click handler's empty-text check blocks sending.
    ''' </summary>
    Private Sub fillshowcmdsin_combobox()

        cboshowcmd.Items.Clear()

        If dev_used_ind = 1 Then

            cboshowcmd.Items.Add("show version")
            cboshowcmd.Items.Add("show running-config")
            cboshowcmd.Items.Add("show startup-config")
            cboshowcmd.Items.Add("show flash")
            cboshowcmd.Items.Add("show interfaces")
            cboshowcmd.Items.Add("show interfaces serial")
            cboshowcmd.Items.Add("show interfaces ethernet")
            cboshowcmd.Items.Add("show interfaces fastethernet")
            cboshowcmd.Items.Add("show interfaces loopback")
            cboshowcmd.Items.Add("show protocols")
            cboshowcmd.Items.Add("show cdp interface")
            cboshowcmd.Items.Add("show cdp neighbors")
            cboshowcmd.Items.Add("show cdp traffic")
            cboshowcmd.Items.Add("show hosts")
            cboshowcmd.Items.Add("show access-list")
            cboshowcmd.Items.Add("show sessions")
            cboshowcmd.Items.Add("clear arp")
            cboshowcmd.Items.Add("copy running-config startup-config")
            cboshowcmd.Items.Add("show clock")
            cboshowcmd.Items.Add("show banner")
            cboshowcmd.Items.Add("show compress")
            cboshowcmd.Items.Add("show arp")
            cboshowcmd.Items.Add("show users")
            cboshowcmd.Items.Add("show ip protocols")
            cboshowcmd.Items.Add("show ip route")
            cboshowcmd.Items.Add("show ip arp")
            cboshowcmd.Items.Add("show ip nat translations")
            cboshowcmd.Items.Add("show ip dhcp binding")
            cboshowcmd.Items.Add("show ip bgp")
            cboshowcmd.Items.Add("show ip bgp neighbors")
            cboshowcmd.Items.Add("show ip bgp summary")
            cboshowcmd.Items.Add("show ip interface brief")
            cboshowcmd.Items.Add("show ip interface")
            cboshowcmd.Items.Add("show mpls interfaces")
            cboshowcmd.Items.Add("show mpls ldp neighbor")
            cboshowcmd.Items.Add("show ip cef")
            cboshowcmd.Items.Add("show ip cef summary")
            cboshowcmd.Items.Add("show mpls forwarding-table")
            cboshowcmd.Items.Add("erase startup-config")
            cboshowcmd.Items.Add("show ip ospf")
            cboshowcmd.Items.Add("show ip ospf database")
            cboshowcmd.Items.Add("show ip ospf interface")
            cboshowcmd.Items.Add("show ip ospf neighbor")
            cboshowcmd.Items.Add("show ip eigrp neighbors")
            cboshowcmd.Items.Add("show ip eigrp topology")
            cboshowcmd.Items.Add("show frame-relay map")
            cboshowcmd.Items.Add("show frame-relay lmi")
            cboshowcmd.Items.Add("show frame-relay pvc")
            cboshowcmd.Items.Add("show ipv6 interface serial")
            cboshowcmd.Items.Add("show ipv6 interface ethernet")
            cboshowcmd.Items.Add("show ipv6 interface fastethernet")
            cboshowcmd.Items.Add("show ipv6 rip")
            cboshowcmd.Items.Add("show ipv6 protocols")
            cboshowcmd.Items.Add("show ipv6 route")
            cboshowcmd.Items.Add("show ipv6 ospf")
            cboshowcmd.Items.Add("show standby")
            cboshowcmd.Items.Add("show standby brief")
            cboshowcmd.Items.Add("show crypto isakmp policy")
            cboshowcmd.Items.Add("show crypto isakmp key")
            cboshowcmd.Items.Add("show crypto ipsec transform-set")
            cboshowcmd.Items.Add("show crypto map")
            cboshowcmd.Items.Add("show crypto ipsec sa")
            cboshowcmd.Items.Add("show crypto isakmp sa")


        ElseIf dev_used_ind = 2 Then

            cboshowcmd.Items.Add("show version")
            cboshowcmd.Items.Add("show interfaces")
            cboshowcmd.Items.Add("show flash")
            cboshowcmd.Items.Add("show running-config")
            cboshowcmd.Items.Add("show startup-config")
            cboshowcmd.Items.Add("show ip interface brief")
            cboshowcmd.Items.Add("show banner")
            cboshowcmd.Items.Add("show vlan")
            cboshowcmd.Items.Add("show vtp status")
            cboshowcmd.Items.Add("show vlan-membership")
            cboshowcmd.Items.Add("show mac-address-table")
            cboshowcmd.Items.Add("show interfaces trunk")
            cboshowcmd.Items.Add("show spanning-tree")
            cboshowcmd.Items.Add("show spanning-tree vlan 1")
            cboshowcmd.Items.Add("show spanning-tree summary")
            cboshowcmd.Items.Add("show interfaces fastethernet")
            cboshowcmd.Items.Add("show port-security")
            cboshowcmd.Items.Add("show port-security interface fastethernet")

        End If

    End Sub

    Private Function setcondforshowcmd(ByVal buffer As String) As String

    End Function

#End Region

#Region "Button Events"

    Private Sub butshowcmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butshowcmd.Click

        Dim cmdtxt As String = ""

        ' Everything is reset on each click and then re-derived from the current text, so inputs
        ' shown for an earlier command do not leak into this one.
        buffer1 = ""
        lblportnum.Visible = False
        txtportnumber.Visible = False
        cbointport.Visible = False

        txtshowcmd.Text = ""

        ' An empty selection stops here, before query_rec is touched, so the previously built
        ' command is not resent.
        If cboshowcmd.Text = "" Then
            MsgBox("Please select the any 'show' command from the list", MsgBoxStyle.OkOnly, "CYDEVEX")
            cboshowcmd.Focus()
            Exit Sub
        End If

        'Set the port number label accordingly based on show command selected
        cmdtxt = cboshowcmd.Text

        ' The fastethernet interface command is in both lists, so dev_used_ind decides the input.
        ' Value 1 gets the free-text port box and value 2 gets the port combo box in the third
        ' branch.
        If (cmdtxt = "show interfaces serial" Or cmdtxt = "show interfaces ethernet" Or cmdtxt = "show ipv6 interface serial" Or cmdtxt = "show ipv6 interface ethernet" Or cmdtxt = "show interfaces fastethernet" Or cmdtxt = "show ipv6 interface fastethernet") And dev_used_ind = 1 Then
            lblportnum.Visible = True
            lblportnum.Text = "Port Number :"
            txtportnumber.Visible = True
            cbointport.Visible = False
        ElseIf cmdtxt = "show frame-relay pvc" Then
            lblportnum.Visible = True
            txtportnumber.Visible = True
            cbointport.Visible = False
            lblportnum.Text = "DLCI Number:"
        ElseIf (cmdtxt = "show interfaces fastethernet" Or cmdtxt = "show port-security interface fastethernet") And dev_used_ind = 2 Then
            lblportnum.Visible = True
            txtportnumber.Visible = False
            cbointport.Visible = True
        End If

        'If the show command is show interfaces serial,show inerfaces ethernet,show frame-relay pvc,or show ipv6 interfaces...... etc,then check
        If (cmdtxt = "show interfaces serial" Or cmdtxt = "show interfaces ethernet" Or cmdtxt = "show ipv6 interface serial" Or cmdtxt = "show ipv6 interface ethernet" Or cmdtxt = "show interfaces fastethernet" Or cmdtxt = "show ipv6 interface fastethernet") And dev_used_ind = 1 Then

            ' The visibility was just set true by the matching branch above, so this check always
            ' runs for these commands. For example, selecting show interfaces serial with port 0/0
            ' gives query_rec "show interfaces serial 0/0".
            If txtportnumber.Visible = True Then

                If txtportnumber.Text = "" Then
                    MsgBox("Please enter the port number for the interface", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtportnumber.Focus()
                    Exit Sub
                End If

                query_rec = (cboshowcmd.Text) & " " & (txtportnumber.Text)

            End If
        ElseIf cmdtxt = "show frame-relay pvc" Then
            ' The DLCI is appended after a single space, the same way the port number is in the
            ' interface branch.
            If txtportnumber.Visible = True Then

                If txtportnumber.Text = "" Then
                    MsgBox("Please enter the DLCI number", MsgBoxStyle.OkOnly, "CYDEVEX")
                    txtportnumber.Focus()
                    Exit Sub
                End If

                query_rec = (cboshowcmd.Text) & " " & (txtportnumber.Text)

            End If
        ElseIf (cmdtxt = "show interfaces fastethernet" Or cmdtxt = "show port-security interface fastethernet") And dev_used_ind = 2 Then

            ' Unlike the text box branches, an empty port choice is rejected before query_rec is
            ' built, and the port comes from the combo box text.
            If cbointport.Visible = True Then

                If cbointport.Text = "" Then
                    MsgBox("select interface port", MsgBoxStyle.OkOnly, "CYDEVEX")
                    cbointport.Focus()
                    Exit Sub
                End If

            End If

            If cmdtxt = "show interfaces fastethernet" Then
                ' For example, port 0/1 gives "show interfaces fastethernet 0/1 switchport". The
                ' port-security command below gets no suffix.
                query_rec = (cboshowcmd.Text) & " " & (cbointport.Text) & " " & "switchport" 'Switchport option is added to display switchport mode(acces or Trunk) for the given interface
            ElseIf cmdtxt = "show port-security interface fastethernet" Then
                query_rec = (cboshowcmd.Text) & " " & (cbointport.Text)
            End If

        Else
            ' All other commands are sent verbatim as the list text.
            query_rec = cboshowcmd.Text

        End If

        ' The prompt is set before the device call and is reused below to draw the console-style
        ' header line.
        prompt = "#"

        'Write the command to the device console
        Call multicmdlevelcheck2()

        'Check whether the command typed is the correct answer for the GUI lab/demo
        Call checkfor_userans(query_rec)

        ' The output mimics a console. The device name and "#" go on the first line, followed by
        ' whatever buffer1 holds after the call, which was emptied at the start of this click.
        txtshowcmd.Clear()
        txtshowcmd.Text = device + prompt + vbCrLf + buffer1

    End Sub

    ''' <summary>
    ''' Swallowing every keystroke forces the command to come from the list, so the exact string
    ''' comparisons in the click handler and the answer check always see known text.
    ''' </summary>
    Private Sub cboshowcmd_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboshowcmd.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboshowcmd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboshowcmd.SelectedIndexChanged

        ' Here the inputs are only shown, never hidden. Hiding for commands without arguments
        ' happens at the start of the click handler.
        If cboshowcmd.SelectedIndex > -1 And cboshowcmd.SelectedItem <> String.Empty Then

            ' Unlike the click handler, this branch includes the frame-relay PVC command, so it
            ' shares the text box. The text is cleared on each new selection so an old port or
            ' DLCI is not appended to the new command.
            If (cboshowcmd.SelectedItem = "show interfaces serial" Or cboshowcmd.SelectedItem = "show interfaces ethernet" Or cboshowcmd.SelectedItem = "show frame-relay pvc" Or cboshowcmd.SelectedItem = "show ipv6 interface serial" Or cboshowcmd.SelectedItem = "show interfaces fastethernet" Or cboshowcmd.SelectedItem = "show ipv6 interface ethernet" Or cboshowcmd.SelectedItem = "show ipv6 interface fastethernet") And dev_used_ind = 1 Then

                If dev_used_ind = 1 Then

                    lblportnum.Visible = True
                    txtportnumber.Visible = True
                    txtportnumber.Text = ""

                    ' The label tells the user whether the text box expects a DLCI or an interface
                    ' port for the chosen command.
                    If cboshowcmd.SelectedItem = "show frame-relay pvc" Then
                        lblportnum.Text = "DLCI Number:"
                    Else
                        lblportnum.Text = "Port Number:"
                    End If

                End If

            ElseIf (cboshowcmd.SelectedItem = "show interfaces fastethernet" Or cboshowcmd.SelectedItem = "show port-security interface fastethernet") And dev_used_ind = 2 Then

                ' The text box is hidden so only the combo box value is appended for this device's
                ' fastethernet commands.
                lblportnum.Visible = True
                txtportnumber.Visible = False
                cbointport.Visible = True
                lblportnum.Text = "Port Number:"

            End If


        End If


    End Sub

    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        Close()
    End Sub

#End Region

#Region "Textboxes events"

    ''' <summary>
    ''' Keystrokes are blocked so the port can only be one of the combo box entries.
    ''' </summary>
    Private Sub cbointport_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbointport.KeyPress
        e.Handled = True
    End Sub

#End Region

#Region "Demo/Lab related checking done"

    ''' <summary>
    ''' Marks the stored answer rows that exactly match the sent command for the current lab and
    ''' device. Each match triggers the completion check, so the lab can be flagged complete on the
    ''' command that supplies the last missing answer.
    ''' </summary>
    Private Sub checkfor_userans(ByVal strcmdtyped As String)
        'This is to check whether the command typed is the correct answer for the GUI lab/demo
        Dim dr As OleDbDataReader
        Dim cmd1 As OleDbCommand

        Dim strqry As String
        Dim strdevname As String
        Dim strcorans As String


        'Check whether the current command is the correct answer for the lab/demo and update that record
        gblnlabsuccess = False

        strqry = "select * from LabDemoGUI_CorAnswers where labind=? and devname=?"
        cmd1 = New System.Data.OleDb.OleDbCommand(strqry, con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        ' A missing deviceused is sent as an empty string because the parameter value cannot be
        ' Nothing.
        dr = cmd1.ExecuteReader()
        Do While dr.Read

            ' Columns are read by position, so the device name must be the second column and the
            ' correct answer the fourth in the table layout.
            strdevname = dr(1)
            strcorans = dr(3)

            If strdevname = deviceused Then

                ' The comparison is exact and case-sensitive against the built query_rec. A
                ' different port or spacing does not count as the stored answer.
                If strcmdtyped = strcorans Then
                    ' The update runs on the same connection while the reader above is still open,
                    ' and it marks every row that has this lab, device and answer.
                    Dim cmd2 As New System.Data.OleDb.OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmd2.Parameters.AddWithValue("@labind", gintlabind)
                    cmd2.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
                    cmd2.Parameters.AddWithValue("@corans", If(strcorans, String.Empty))
                    cmd2.ExecuteNonQuery()

                    ' The completion check is repeated after every successful update, not once
                    ' after the loop.
                    If checkfor_corans() = True Then
                        Call update_labanswerstable()
                    End If

                End If

            End If

        Loop
        dr.Close()

    End Sub

    ''' <summary>
    ''' Returns true when every answer row for the current lab and device is marked as given. For
    ''' example, a total of 3 and a marked count of 2 gives false, and after the third match both
    ''' are 3, giving true. With no rows at all both counts are 0, which also gives true.
    ''' </summary>
    Private Function checkfor_corans() As Boolean

        'This function checks the lab ans table and see if the answers are correct
        Dim dr1 As OleDbDataReader
        Dim cmd1 As OleDbCommand

        Dim strqry As String
        Dim totcnt As Integer
        Dim cnt As Integer


        'Need to check whether the labs/demo is done/finished
        'Conditions
        'Get the count for records in the CorAnswers table for the given lab and device used. This is the total count of commands for that device for the lab.
        'Get the count of the same recs where user answers is true in the CorAnswers table
        'If these counts are equal then the labs/demo is finished for that device in the lab.

        strqry = "select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?"
        cmd1 = New System.Data.OleDb.OleDbCommand(strqry, con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        dr1 = cmd1.ExecuteReader()
        dr1.Read()
        ' The count comes back as the first column of the single result row and is converted to
        ' Integer on assignment.
        totcnt = dr1(0)

        dr1.Close()

        ' The same filter as the total count, narrowed to rows whose userans was set by the update
        ' in checkfor_userans.
        strqry = "SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?"
        cmd1 = New System.Data.OleDb.OleDbCommand(strqry, con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        dr1 = cmd1.ExecuteReader()
        dr1.Read()
        cnt = dr1(0)

        dr1.Close()

        If totcnt = cnt Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    ''' <summary>
    ''' Sets the lab's success flag in the answers table once per lab and device, and raises
    ''' gblnlabsuccess only on the call that actually makes that change.
    ''' </summary>
    Private Sub update_labanswerstable()

        'Update the record in the answers table to show that this lab/demo is completed
        Dim labsuccess As Boolean
        Dim dr1 As OleDbDataReader

        Dim strqry As String
        Dim cmd1 As OleDbCommand

        strqry = "select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?"
        cmd1 = New System.Data.OleDb.OleDbCommand(strqry, con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        dr1 = cmd1.ExecuteReader()

        ' When no row exists, labsuccess keeps its default False. The update below then still
        ' runs, but it matches no row.
        If dr1.HasRows Then
            dr1.Read()
            labsuccess = dr1(0)
        End If

        dr1.Close()

        ' If the lab was already marked successful, nothing is written and gblnlabsuccess stays
        ' False from the reset in checkfor_userans. Repeating a correct command later therefore
        ' does not report success again.
        If labsuccess = False Then
            'This lab/demo for this device used is completed and successful, so update the Answers table and set the labsuccess field to true

            Dim cmd2 As OleDbCommand
            ' The global is set before the update executes, so it is already true even if the
            ' update then fails.
            gblnlabsuccess = True
            cmd2 = New System.Data.OleDb.OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmd2.Parameters.AddWithValue("@labind", gintlabind)
            cmd2.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
            cmd2.ExecuteNonQuery()
        End If

    End Sub
#End Region

End Class
