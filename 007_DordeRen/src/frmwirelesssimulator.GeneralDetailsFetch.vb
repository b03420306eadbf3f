' The two members that only 003_DordeRen/src/frmwirelesssimulator.TreeNavigationAndSummaries.vb holds, copied as they stand there.
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the security panel in the display area. procto_vis_inviscontrols runs before the panel
    ''' is shown, so the settings below come after whatever that call sets. The maximum-entries
    ''' label and its text box are then made visible.
    ''' </summary>
    Private Sub procto_fetchsecurity_generaldetails()
        lbldisplay.Text = "Security"
        procto_vis_inviscontrols()
        panelsecurity.Visible = True
        panelsecurity.Location = New System.Drawing.Point(3, 3)
        panelsecurity.Dock = System.Windows.Forms.DockStyle.Fill

        lblsecgeneral.Text = "General"
        lblsecmax.Text = ""
        lblsecmax.Text = "Maximum Local Database entries (on next reboot)"
        txtsecmaxdatabaseentries.Visible = True
        lblsecmax.Visible = True
        lblnumofentries.Visible = True
        lblseccurmax.Visible = True
        lblnoofentries.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the controller panel the same way. AutoScroll lets the docked panel scroll when its
    ''' controls do not fit.
    ''' </summary>
    Private Sub procto_fetch_controllergeneraldetails()

        lbldisplay.Text = "Controller"
        procto_vis_inviscontrols()
        panelcontroller.Visible = True
        panelcontroller.Location = New System.Drawing.Point(3, 3)
        panelcontroller.Dock = System.Windows.Forms.DockStyle.Fill
        panelcontroller.AutoScroll = True
        lblcontrollergeneral.Text = "General"

        procto_visible_controlercontrols()
        ' These three lines run after procto_visible_controlercontrols, so the grid and the back
        ' and apply buttons stay hidden whatever that call set.
        ' procto_sel_defcombotext_forcontroller then fills in the default combo text.
        dgcontrollerinterface.Visible = False
        ButcontrollerBack.Visible = False
        butcontrollerapply.Visible = False
        procto_sel_defcombotext_forcontroller()

    End Sub

End Class
