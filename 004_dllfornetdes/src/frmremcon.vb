''' <summary>
''' Lists the connected interfaces of the host in devicenet, and lets the user view one interface's
''' sub-interfaces or choose one interface to remove. Load fills lstRemInt from ip rows with
''' connected = true, makes sure cmdremove is enabled, and resets booldoinvoke and selinterface.
''' Clicking an entry queries sub_int_det for that interface; if any rows come back, it sets
''' from_rem_con and shows frmSubintProp modally in remove mode. After a Yes confirmation, cmdremove
''' stores the chosen interface in selinterface, takes it off the list and closes. Otherwise
''' selinterface keeps the empty value set at load.
''' </summary>
Public Class frmremcon
    Private Sub cmdclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdclose.Click
        Me.Close()
    End Sub

    Private Sub lstRemInt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRemInt.Click
        Dim rs_sub_int As OleDb.OleDbDataReader
        ' rem_int_sel is shared state; it feeds the query below and stays set after the click.
        rem_int_sel = lstRemInt.Text
        Dim found As Boolean = False
        Dim rem_cmd_int As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT [sub_int_det].[sun_int_num],[sub_int_det].[todevice],[sub_int_det].[tointerface],[sub_int_det].[to_sub_int_num] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? order by [sub_int_det].[sun_int_num] ", con)
        rem_cmd_int.Parameters.AddWithValue("@hostname", devicenet & "")
        rem_cmd_int.Parameters.AddWithValue("@interfacetype", rem_int_sel & "")
        rs_sub_int = rem_cmd_int.ExecuteReader()
        Dim frmsubinterface As New frmSubintProp
        ' Each row adds three list entries in order: "interface.subnumber", the far device, and
        ' "farinterface.farsubnumber".
        While rs_sub_int.Read()
            found = True
            frmsubinterface.lstintname.Items.Add(rem_int_sel & "." & rs_sub_int(0))
            frmsubinterface.lstintname.Items.Add(rs_sub_int(1))
            frmsubinterface.lstintname.Items.Add(rs_sub_int(2) & "." & rs_sub_int(3))
        End While
        rs_sub_int.Close()
        ' With no sub-interface rows, the new form is never shown and the click has no visible
        ' effect.
        If found Then
            frmsubinterface.cmdremove.Visible = True
            frmsubinterface.lbltext.Text = "Please select the Subinterface to remove"
            from_rem_con = True
            frmsubinterface.ShowDialog()

        End If
    End Sub


    Private Sub cmdremove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdremove.Click
        Dim response As DialogResult = MessageBox.Show("Are you sure you want to remove the connection?", "Remove Connection", MessageBoxButtons.YesNo)
        If response = DialogResult.Yes Then
            ' With an empty list, the button is disabled and selinterface is cleared, so callers
            ' see that nothing was chosen.
            If lstRemInt.Items.Count = 0 Then
                MsgBox("There is no interface to remove")
                cmdremove.Enabled = False
                selinterface = ""
                Exit Sub
            End If
            Dim removingint As String
            removingint = lstRemInt.Text
            ' With no selection, Text is empty, and the form stays open for another try.
            If removingint = "" Then
                MsgBox("please select the interface to be removed")
                Exit Sub
            Else
                selinterface = removingint
                cmdremove.Enabled = False
                If lstRemInt.SelectedIndex >= 0 Then
                    lstRemInt.Items.RemoveAt(lstRemInt.SelectedIndex)
                End If
                Me.Close()
            End If


        End If

    End Sub

    Private Sub frmremcon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim remcon As OleDb.OleDbCommand
        remcon = New OleDb.OleDbCommand
        Dim rs_remcon As OleDb.OleDbCommand = New OleDb.OleDbCommand("select interfacetype from ip where hostname = ? and connected = true ", con)
        rs_remcon.Parameters.AddWithValue("@hostname", devicenet & "")
        Dim remreader As OleDb.OleDbDataReader
        remreader = rs_remcon.ExecuteReader()
        While remreader.Read()
            lstRemInt.Items.Add(remreader(0))
        End While
        remreader.Close()
        ' At each load cmdremove is left enabled, even though a removal or an empty list disables
        ' it.
        If cmdremove.Enabled = False Then
            cmdremove.Enabled = True
        End If
        ' These shared values are reset so that closing without removing leaves selinterface
        ' empty.
        booldoinvoke = False
        selinterface = ""
    End Sub
End Class
