' Shows the rogue AP ignore-list view in the shared monitor panel, with an empty entry count and a
' column header, and shows or hides the WLAN session timeout box with its checkbox.
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' procto_vis_inviscontrols runs first, so the visibility settings below override whatever that
    ''' call leaves.
    ''' </summary>
    Private Sub proctoenable_rogueapignorelist()
        procto_vis_inviscontrols()

        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True

        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "Rogue AP ignore-list"
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' A fixed-width header in a serif font, with a dash line under it and no MAC rows.
        lblmonitortext2.Text = "MAC Address" & vbCrLf & "-------------------------"

        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = False

    End Sub

    Private Sub chkwlanensessiontimeout_Click(sender As Object, e As EventArgs) Handles chkwlanensessiontimeout.Click
        If chkwlanensessiontimeout.Checked Then
            txtwlanensessiontimeout.Visible = True
            lblwlanensessiontimeoutsec.Visible = True
        ElseIf Not chkwlanensessiontimeout.Checked Then
            txtwlanensessiontimeout.Visible = False
            lblwlanensessiontimeoutsec.Visible = False
            ' Unchecking also resets the timeout to "0", so the hidden box keeps no earlier value.
            txtwlanensessiontimeout.Text = "0"
        End If
    End Sub
End Class
