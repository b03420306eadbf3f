''' <summary>
''' Shows the intro page of an interface wizard, tailoring its labels to the shared
''' interfacetype_wizard value. Next and Back dispose this form, then show a new instance of the
''' following or preceding form; a user-initiated close clears the shared blnisfrunning flag.
''' </summary>
Public Class frminterfaceconfwizard

    Private Sub frminterfaceconfwizard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closes clear the flag; other close reasons leave it unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frminterfaceconfwizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = interfacetype_wizard + " Wizard"
        lbltextdes1.Text = "Welcome to the " + interfacetype_wizard + " WAN configuration wizard"
        lbltextdes2.Text = "This wizard allow you to configure a " + interfacetype_wizard + " interface for connectivity"
        ' The match is a case-insensitive substring test, so "Serial0/0" picks the serial text; a
        ' type matching neither keeps the designer's label texts.
        If InStr(UCase(interfacetype_wizard), "SERIAL") > 0 Then
            lbltextdes3.Text = "Three types of Serial WAN connections are supported"
            lblintcon1.Text = " Frame Relay"
            lblintcon2.Text = "HDLC"
            lblintcon3.Text = "PPP"
        ElseIf InStr(UCase(interfacetype_wizard), "ETHERNET") > 0 Then
            lbltextdes3.Text = "Two types of Ethernet connections are supported"
            lblintcon1.Text = "HDLC"
            lblintcon2.Text = "PPP"
            ' Ethernet lists only two options, so the third label is hidden.
            lblintcon3.Visible = False
        End If
        lbltextdes4.Text = "To continue, click Next."
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        Me.Dispose()
        Dim newInterface_frm = New frminterfacewizard
        newInterface_frm.Show()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmintandlink = New frminterfacesandconnections
        frmintandlink.Show()
    End Sub


End Class
