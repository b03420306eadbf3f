' Runs one step of an interface configuration wizard: it offers an interface, turns the chosen one
' into an "interface ..." command line, and hands off to the encapsulation step. Load titles the
' form from interfacetype_wizard and fills the drop-down through fetchthe_interfaceavailable. Next
' builds query_rec and sets prompt and strcmddeldet, then calls multicmdlevelcheck2. It then
' disposes this form and shows the following one. Back returns to the previous wizard form.
Imports System.Data.OleDb
Public Class frminterfacewizard
    ''' <summary>
    ''' Needs the shared connection con to be open, because the reader is executed directly on it.
    ''' </summary>
    Private Sub fetchthe_interfaceavailable()
        cboavailableinterface.Items.Clear()
        Dim cmd200 As OleDbCommand = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        ' A null deviceused is sent as an empty string rather than DBNull.
        cmd200.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr200 As OleDbDataReader = cmd200.ExecuteReader
        Dim intintfcrecno As Integer
        If dr200.HasRows = True Then
            dr200.Read()
            intintfcrecno = dr200.Item(0)
        End If
        dr200.Close()
        ' The list always gets exactly one item, interfacetype_wizard, whatever the query
        ' returned.
        cboavailableinterface.Items.Add(interfacetype_wizard)
    End Sub
    Private Sub frminterfacewizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            ' Only a close by the user clears blnisfrunning; other close reasons leave it set.
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    Private Sub frminterfacewizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = interfacetype_wizard + " Wizard"

        fetchthe_interfaceavailable()
        If cboavailableinterface.Items.Count > 0 Then
            cboavailableinterface.SelectedIndex = 0
        End If
    End Sub

    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click
        If cboavailableinterface.Text = "" Then
            MsgBox("Select any one interface from drop down box", , "CYDEVEX")
            Exit Sub
        End If
        prompt = "(config)#"
        Dim cmb_interface As String
        cmb_interface = cboavailableinterface.Text
        ' InStr is 1-based and returns 0 when there is no dot.
        Dim intloop As Integer = InStr(cmb_interface, ".")
        Dim strarray() As String
        Dim strwanslot As String
        Dim strwanportno As String

        Dim strwanslotno As String
        Dim strwanportalph As String
        Dim strwancomplete As String
        Dim strportchkzr As String

        ' The dot test comes first, so a subinterface gets "point-to-point" even if it also
        ' contains "/".
        If intloop > 0 Then
            query_rec = "interface " + cmb_interface + " point-to-point"
        Else
            strarray = Split(cmb_interface, "/")
            If UBound(strarray) > 0 Then
                ' Example: "WAN Slot 1/0A" splits into "WAN Slot 1" and "0A", which gives "0" +
                ' "1" + "/" + "A", so "interface 01/A".
                If InStr(UCase(cmb_interface), "WAN SLOT") > 0 Then

                    strwanslot = strarray(0)
                    strportchkzr = Microsoft.VisualBasic.Right(strwanslot, 1)
                    strwanportno = strarray(1)

                    strwanslotno = Microsoft.VisualBasic.Left(strwanportno, Len(strwanportno) - 1)
                    strwanportalph = Microsoft.VisualBasic.Right(strwanportno, 1)

                    strwancomplete = strwanslotno + strportchkzr + "/" + strwanportalph
                    cmb_interface = strwancomplete
                    query_rec = "interface " + cmb_interface
                Else
                    query_rec = "interface " + cmb_interface
                End If
            Else
                query_rec = "interface " + cmb_interface
            End If
        End If
        multicmdlevelcheck2()
        strcmddeldet = ""
        strcmddeldet = "Selected Interface : " + cmb_interface
        ' The form is disposed before the next wizard form is shown.
        Me.Dispose()

        Dim frmencap_instance As New DordeRen.frmencapsulation
        frmencap_instance.Show()

    End Sub


    Private Sub cboavailableinterface_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboavailableinterface.KeyPress
        ' Typing is blocked, so the text can only come from a listed item.
        e.Handled = True
    End Sub

    Private Sub cboavailableinterface_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboavailableinterface.SelectedIndexChanged

    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmint_inst As New DordeRen.frminterfaceconfwizard
        frmint_inst.Show()
    End Sub

End Class
