' Runs the IPv6 OSPF configuration dialog for the device named in deviceused, using the shared
' connection con and module globals such as gintlabind. On load, the interface list is filled from
' riptbl rows whose ref matches the device's index in rdevtble. Key handlers limit the text boxes
' to digits and block typing in the interface combo. OK shows a demo notice and closes the form. A
' separate answer-checking chain (checkfor_userans → checkfor_corans → update_labanswerstable)
' flags matched answers in LabDemoGUI_CorAnswers and marks the lab successful once every answer
' for the device is flagged.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports DordeRen.modciscocp
Public Class frmipv6ospfconfiguration

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmipv6ospfconfiguration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Other close reasons, such as application exit or Windows shutdown, leave blnisfrunning
        ' unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False

        End If
    End Sub
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "IPV6 OSPF Configuration")
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets gblnlabsuccess first, so it ends True only if this call completes the lab. Columns
    ''' are read by ordinal: 1 is the device name, 3 the correct answer and 5 the user-answer flag.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim cmd6 As OleDbCommand
        cmd6 = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd6.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim read6 As OleDbDataReader
        read6 = cmd6.ExecuteReader()
        While read6.Read = True
            Dim tmpdevname, tmpanscmnd, tmpans As String
            tmpdevname = read6(1)
            tmpanscmnd = read6(2)
            tmpans = read6(3)
            Dim tmpuserans As String
            tmpuserans = read6(5)
            If tmpdevname = deviceused Then
                ' The comparison ignores case, so "area 0" matches a stored "AREA 0".
                If UCase(tmpuservalue) = UCase(tmpans) Then
                    Dim cmd7 As OleDbCommand
                    ' Flags every row for this lab and device that holds the same correct answer,
                    ' so duplicate answers are flagged together.
                    cmd7 = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd7.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmd7.Parameters.AddWithValue("@corans", If(tmpans, ""))
                    cmd7.ExecuteNonQuery()
                    Dim tmpvalue As Boolean
                    ' Completion is rechecked after each match, so the lab is marked as soon as
                    ' the last answer is flagged.
                    tmpvalue = checkfor_corans()
                    If tmpvalue = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        read6.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the device's row count equals its flagged count. For example, 3 rows with
    ''' 3 flagged gives True, and 3 rows with 2 flagged gives False. With no rows, both counts are
    ''' 0, so the result is True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim blnall As Boolean
        Dim tmproot As Integer

        Dim cmd5 As OleDbCommand
        Dim read5 As OleDbDataReader
        cmd5 = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd5.Parameters.AddWithValue("@devname", If(deviceused, ""))
        read5 = cmd5.ExecuteReader()
        read5.Read()
        tmproot = read5(0)
        read5.Close()

        Dim tmpans As Integer
        Dim cmd6 As OleDbCommand
        Dim read6 As OleDbDataReader
        cmd6 = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd6.Parameters.AddWithValue("@devname", If(deviceused, ""))
        read6 = cmd6.ExecuteReader()
        read6.Read()
        tmpans = read6(0)
        read6.Close()
        If tmproot = tmpans Then
            blnall = True
        Else
            blnall = False
        End If
        checkfor_corans = blnall
    End Function
    Private Sub update_labanswerstable()
        Dim cmd2 As OleDbCommand
        Dim read2 As OleDbDataReader
        Dim labsuccess As Boolean
        cmd2 = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd2.Parameters.AddWithValue("@devname", If(deviceused, ""))
        read2 = cmd2.ExecuteReader
        ' When no Lab_DemoGUIAnswers row exists, labsuccess keeps its default False. Success is
        ' then still reported, and the update matches nothing.
        If read2.HasRows Then
            read2.Read()
            labsuccess = read2(0)
        End If
        read2.Close()

        ' An already successful lab is not re-reported, so gblnlabsuccess keeps its earlier value.
        If labsuccess = False Then
            gblnlabsuccess = True
            Dim cmd As OleDbCommand
            cmd = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' With Option Strict Off, the string is converted to a number before each comparison, so
    ''' "70000" gives False and text that isn't a number raises an InvalidCastException. The range 0
    ''' to 65535 is inclusive, and And evaluates both sides.
    ''' </summary>
    Private Function condfor_areaprocid(ByVal cmndvalue As String) As Boolean
        Dim blnsuccess As Boolean = False
        If cmndvalue >= 0 And cmndvalue <= 65535 Then
            blnsuccess = True
        End If
        condfor_areaprocid = blnsuccess
    End Function
    Private Sub cbointerface_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbointerface.KeyPress
        ' Swallowing every typed character means an interface can only be picked from the list.
        e.Handled = True
    End Sub
    Private Sub txtospfprocid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtospfprocid.KeyPress
        ' Backspace and other control keys still pass, so the field stays editable.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtospfrouterprocid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtospfrouterprocid.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtareaid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtareaid.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub frmipv6ospfconfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fetch_interface()
    End Sub
    ''' <summary>
    ''' Each interface name goes through functocheck_waninterfaces before it is added. If the device
    ''' isn't found, index 0 is used for the lookup.
    ''' </summary>
    Private Sub fetch_interface()
        Dim tmpintname As String = ""

        Dim tmpdevindex As Integer
        Dim cmd2 As OleDbCommand
        Dim read2 As OleDbDataReader

        'the following line will return the index of the device used
        tmpdevindex = functoret_devindex()

        cmd2 = New OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpdevindex & "", con)
        read2 = cmd2.ExecuteReader

        While read2.Read
            tmpintname = read2(0)
            tmpintname = functocheck_waninterfaces(tmpintname)
            cbointerface.Items.Add(tmpintname)


        End While
        read2.Close()
    End Sub
    Private Function functoret_devindex() As Integer
        Dim cmd As OleDbCommand
        Dim read As OleDbDataReader

        Dim tmpdevindex As Integer

        ' The device's index is the first column of the first row whose dev_name matches.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        read = cmd.ExecuteReader()

        If read.HasRows Then
            read.Read()
            tmpdevindex = read(0)
        End If
        read.Close()

        ' Returns 0, the Integer default, when no device row matches.
        functoret_devindex = tmpdevindex
    End Function
End Class
