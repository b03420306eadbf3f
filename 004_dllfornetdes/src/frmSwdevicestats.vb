' Shows a device's address, mask and per-port connection state, read through the shared Access
' connection from ModNwDes, so procto_accdatabase must have opened con before this form loads.
' Load runs two queries on the ip table for the global devicenet: management interfaces for
' address and mask, then every other interface row.
Imports System.Data.OleDb
Public Class frmSwdevicestats
    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        ipassign_dev = ""
        Me.Close()
    End Sub

    Private Sub frmSwdevicestats_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        lblDeviceName.Text = devicenet + "(" + ipassign_dev + ") Properties "

        Dim cmd1 As New OleDbCommand("select * from ip where hostname = ? and (interfacetype = 'FastEthernet1' or interfacetype = 'Ethernet0' or interfacetype = 'GigabitEthernet1') ", con)
        ' A Nothing devicenet is sent as an empty string rather than a null parameter.
        cmd1.Parameters.AddWithValue("@hostname", If(devicenet, ""))
        Dim dr As OleDbDataReader
        dr = cmd1.ExecuteReader()
        Dim strport As String

        If dr.HasRows Then
            ' Only the first management row is read; any others are ignored.
            dr.Read()

            Me.txtipadd.Text = IIf(IsDBNull(dr(1)), "unassigned", dr(1))

            Me.txtmaskadd.Text = IIf(IsDBNull(dr(2)), "unassigned", dr(2))

        Else
            Me.txtipadd.Text = "unassigned"
            Me.txtmaskadd.Text = "unassigned"
        End If
        dr.Close()


        ' GigabitEthernet1 rows are excluded here like the other management interfaces.
        Dim cmd As New OleDbCommand("select * from ip where hostname = ? and interfacetype <> 'FastEthernet1' and interfacetype <> 'Ethernet0' and interfacetype <> 'GigabitEthernet1' ", con)
        cmd.Parameters.AddWithValue("@hostname", If(devicenet, ""))
        dr = cmd.ExecuteReader()
        While dr.Read()

            lstports.Items.Add(dr(0))

            Dim constat As String
            Dim conhost As String
            Dim intvar, hostvar As String

            ' Column 4 is the connected flag; when true, columns 5 and 6 are joined as
            ' "interface,host".
            If dr(4) = False Then

                constat = "Not Connected"
                conhost = ""
            Else
                constat = "Connected"
                intvar = dr(5)
                hostvar = dr(6)
                conhost = intvar + "," + hostvar
            End If
            ' The three lists are filled in step, so item n in each describes the same port.
            lstConStat.Items.Add(constat)
            lstConhost.Items.Add(conhost)

        End While

        dr.Close()
    End Sub

End Class
