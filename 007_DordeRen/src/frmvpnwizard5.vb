' Shows a read-only summary of one device's VPN setup. On load it looks up the device's index by
' name in the table named by rdevtble, then reads that index's IKE policy, transform set and
' access-list rows from three tables over the shared connection con. It formats the rows into a
' fixed-width text block in txtsummary. Closing the window by the user clears blnisfrunning. The
' back button disposes this form and opens frmvpnwizard6.
Imports System.Data.OleDb
Public Class frmvpnwizard5

    Private Sub frmvpnwizard5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Checking how the window is closed by the users
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frmvpnwizard5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Calling the ike policy details funtion when the windows loads
        display_ikepolicydetails()
    End Sub

    ''' <summary>
    ''' Runs three queries one after another on the shared connection, closing each reader before
    ''' the next command executes. Only the first row of the policy and transform-set tables is
    ''' used, but every access-list row is used.
    ''' </summary>
    Private Sub display_ikepolicydetails()
        'it display the configuration of the devices
        Dim cmdtoretdevtype As OleDbCommand
        Dim rdrtoretdevtype As OleDbDataReader
        Dim DATA_TOSUMMARY As String
        Dim hash As String = ""
        Dim dh As String = ""
        Dim auth As String = ""
        Dim preshkey As String = ""
        Dim encr As String = ""
        Dim esp_encr As String = ""
        Dim esp_intg As String = ""
        Dim vpnrulsetname As String = ""
        Dim ipsecrules As String = ""
        Dim devindex As Integer
        ' If no device row matched, this is 0, so the three lookups below run with dev_ref 0.
        devindex = functoret_devindex()

        cmdtoretdevtype = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & (devindex), con)
        rdrtoretdevtype = cmdtoretdevtype.ExecuteReader
        If rdrtoretdevtype.HasRows Then
            rdrtoretdevtype.Read()
            ' Columns are read by position, so this depends on the table's column order. A DBNull
            ' in any of them is read as an empty string.
            hash = rdrtoretdevtype(4).ToString()
            dh = rdrtoretdevtype(5).ToString()
            auth = rdrtoretdevtype(2).ToString()
            encr = rdrtoretdevtype(3).ToString()
            preshkey = rdrtoretdevtype(7).ToString()
        End If
        rdrtoretdevtype.Close()
        cmdtoretdevtype = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & (devindex), con)
        rdrtoretdevtype = cmdtoretdevtype.ExecuteReader
        If rdrtoretdevtype.HasRows Then
            rdrtoretdevtype.Read()
            ' Unlike the policy block, these columns are assigned without ToString, so they must
            ' hold values that convert to String; a DBNull here would not become an empty string.
            vpnrulsetname = rdrtoretdevtype(1)
            esp_encr = rdrtoretdevtype(2)
            esp_intg = rdrtoretdevtype(3)
        End If
        rdrtoretdevtype.Close()
        cmdtoretdevtype = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & (devindex), con)
        rdrtoretdevtype = cmdtoretdevtype.ExecuteReader
        ' Each access-list row adds its own rule block, with source columns 3 and 4 and
        ' destination columns 7 and 8. With no rows, ipsecrules stays empty and the summary ends
        ' after the Mode line.
        Do While rdrtoretdevtype.Read()
            ipsecrules = ipsecrules & vbCrLf & "IP Sec Rule :" & vbCrLf & "Permit all ip traffic from " & rdrtoretdevtype(3) & " " & rdrtoretdevtype(4) & " to " & rdrtoretdevtype(7) & " " & rdrtoretdevtype(8) & vbCrLf
        Loop
        rdrtoretdevtype.Close()

        ' The policy row is padded to line up under the header. For example, hash "sha" gets
        ' Space(4) to fill 7 characters, and dh "2" gets Space(9) to fill 10. A value longer than
        ' its width gives Space a negative length, which throws.
        DATA_TOSUMMARY = "Pre-shared key : " & preshkey &
                              vbCrLf & "IKE Policies " & vbCrLf &
                              Space(5) & "-----------------------------------------------------" & vbCrLf &
                              Space(5) & "Hash   DH Group  Authentication      Encryption     " & vbCrLf &
                              Space(5) & "-----------------------------------------------------" & vbCrLf &
                              Space(5) & hash & Space(7 - Len(hash)) & dh & Space(10 - Len(dh)) & auth & Space(20 - Len(auth)) & encr & vbCrLf & vbCrLf &
                              "Transform Sets     " & vbCrLf &
                              "Name                : " & vpnrulsetname & vbCrLf &
                              "ESP Encryption      : " & esp_encr & vbCrLf &
                              "ESP Integrity       : " & esp_intg & vbCrLf &
                              "Mode                : Tunnel" & vbCrLf &
                              ipsecrules
        txtsummary.Text = (DATA_TOSUMMARY)
    End Sub

    Private Sub butfinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butfinish.Click
        'on finish button close the form
        Me.Close()
    End Sub
    ''' <summary>
    ''' Matches deviceused against dev_name through a parameter, with Nothing sent as an empty
    ''' string. Returns column 0 of the first matching row, or 0 when nothing matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmdtoretdevindex As OleDbCommand
        Dim rdrtoretdevindex As OleDbDataReader
        Dim toretdevindex As Integer
        cmdtoretdevindex = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdtoretdevindex.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdrtoretdevindex = cmdtoretdevindex.ExecuteReader
        If rdrtoretdevindex.HasRows Then
            rdrtoretdevindex.Read()
            toretdevindex = rdrtoretdevindex(0)
        End If
        rdrtoretdevindex.Close()
        Return toretdevindex
    End Function

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        'on cancel button close the form
        Me.Close()
    End Sub

    ''' <summary>
    ''' This form is disposed rather than closed, and then a new frmvpnwizard6 instance is shown.
    ''' </summary>
    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        Me.Dispose()
        Dim f As New frmvpnwizard6
        f.Show()
    End Sub
End Class
