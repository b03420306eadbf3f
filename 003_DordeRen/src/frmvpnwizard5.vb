' Builds a read-only summary of one device's VPN setup when the form loads. It first resolves the
' device's row id by name, then reads the IKE policy, transform set and access-list rows keyed by
' that id over the shared OleDb connection. It formats them into fixed-width text in txtsummary.
' Finish and Cancel close the form, and Back disposes it and shows frmvpnwizard6.
Imports System.Data.OleDb

Public Class frmvpnwizard5

    Private Sub frmvpnwizard5_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' Only a close the user starts clears blnisfrunning; other close reasons leave it
                ' unchanged.
                blnisfrunning = False
        End Select
    End Sub

    Private Sub frmvpnwizard5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        display_ikepolicydetails()
    End Sub

    Private Sub display_ikepolicydetails()

        Dim cmd      As OleDbCommand
        Dim rsrdr    As OleDbDataReader
        Dim vsummary As String

        Dim vhash     As String = ""
        Dim vauth     As String = ""
        Dim venc      As String = ""
        Dim vdh       As String = ""
        Dim vkey      As String = ""
        Dim tfmname   As String = ""
        Dim tencr     As String = ""
        Dim tintgr    As String = ""
        Dim ipsecstmtd As String = ""
        Dim devind     As Integer

        ' Resolved once because all three queries below filter on this id; if no device row
        ' matches, it is 0.
        devind = functoret_devindex()
        'get the vpn information
        cmd = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & devind, con)
        rsrdr = cmd.ExecuteReader()
        ' Only the first matching row is read, by column position: 2 authentication, 3 encryption,
        ' 4 hash, 5 DH group, 7 key. With no row, these stay empty strings.
        If rsrdr.HasRows Then
            rsrdr.Read()
            vhash = rsrdr(4).ToString()
            vauth = rsrdr(2).ToString()
            venc = rsrdr(3).ToString()
            vdh = rsrdr(5).ToString()
            vkey = rsrdr(7).ToString()
        End If
        rsrdr.Close()

        'get the transform set information
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & devind, con)
        rsrdr = cmd.ExecuteReader()
        If rsrdr.HasRows Then
            rsrdr.Read()
            tfmname = rsrdr(1)
            tencr = rsrdr(2)
            tintgr = rsrdr(3)
        End If
        rsrdr.Close()

        cmd = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devind, con)
        rsrdr = cmd.ExecuteReader()
        ' Each access-list row adds its own rule block, with columns 3 and 4 as the source and 7
        ' and 8 as the destination.
        Do While rsrdr.Read()
            ipsecstmtd = ipsecstmtd & vbCrLf & "IP Sec Rule :" & vbCrLf & "Permit all ip traffic from " & rsrdr(3) & " " & rsrdr(4) & " to " & rsrdr(7) & " " & rsrdr(8) & vbCrLf
        Loop
        rsrdr.Close()

        vsummary = "Pre-shared key : " & vkey & vbCrLf
        vsummary = vsummary & "IKE Policies " & vbCrLf
        vsummary = vsummary & Space(5) & "-----------------------------------------------------" & vbCrLf
        vsummary = vsummary & Space(5) & "Hash   DH Group  Authentication      Encryption     " & vbCrLf
        vsummary = vsummary & Space(5) & "-----------------------------------------------------" & vbCrLf
        ' Pads each value to widths 7, 10 and 20 so the values line up under the header. For
        ' example, a 3-character hash gets 4 spaces, so the DH group starts 7 characters after the
        ' hash.
        vsummary = vsummary & Space(5) & vhash & Space(7 - Len(vhash)) & vdh & Space(10 - Len(vdh)) & vauth & Space(20 - Len(vauth)) & venc & vbCrLf & vbCrLf
        vsummary = vsummary & "Transform Sets     " & vbCrLf
        vsummary = vsummary & "Name                : " & tfmname & vbCrLf
        vsummary = vsummary & "ESP Encryption      : " & tencr & vbCrLf
        vsummary = vsummary & "ESP Integrity       : " & tintgr & vbCrLf
        ' Mode is a literal, not read from the database.
        vsummary = vsummary & "Mode                : " & "Tunnel" & vbCrLf
        vsummary = vsummary & ipsecstmtd

        Me.txtsummary.Text = vsummary

    End Sub

    Private Sub butfinish_Click(sender As System.Object, e As System.EventArgs) Handles butfinish.Click
        Me.Close()
    End Sub

    Private Function functoret_devindex() As Integer
        Dim devtblindex As Integer
        Dim rsrdr       As OleDbDataReader
        Dim cmd         As OleDbCommand
        ' The table name comes from rdevtble and is concatenated into the query, while the device
        ' name is bound to the positional ? placeholder.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused)
        rsrdr = cmd.ExecuteReader
        If rsrdr.HasRows Then
            rsrdr.Read()
            devtblindex = rsrdr(0)
        End If
        rsrdr.Close()
        ' Returns column 0 of the first match, or 0 when no row exists.
        functoret_devindex = devtblindex
    End Function

    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butback_Click(sender As System.Object, e As System.EventArgs) Handles butback.Click
        ' This form is disposed before the other wizard form is shown.
        Me.Dispose()
        Dim frmx As New frmvpnwizard6
        frmx.Show()
    End Sub

End Class
