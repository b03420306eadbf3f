' Handles the sub-interface properties form, which removes a selected sub-interface link and
' closes back to the remote-connection list. Removal first finds the local interface's ip_index
' from the shared devicenet and rem_int_sel values. It then reads the matching sub_int_det row to
' find the far end and deletes the link's row at both ends. If that was the only sub-interface
' link between the two interfaces, the drawn line on frmdesmain is removed too, and later line
' numbers are shifted down in the ip and sub_int_det tables and in the Line1 array. Afterwards
' either end with no sub_int_det rows left is marked not connected.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.PowerPacks

Public Class frmSubintProp

    Dim strintname As String
    Dim strtmpval As String

    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        ' When the form was opened from frmremcon, the interface stays in that form's list only
        ' while its ip row is still flagged connected. Otherwise the selected entry is dropped
        ' from lstRemInt. Either way the flag is cleared, so a later close does not touch
        ' frmremcon.
        If from_rem_con = True Then
            Dim rem_int_state As OleDbCommand = New OleDbCommand("SELECT * FROM ip where hostname = ? and interfacetype = ? and connected = yes " _
                                                       , con)
            rem_int_state.Parameters.AddWithValue("@hostname", devicenet)
            rem_int_state.Parameters.AddWithValue("@interfacetype", rem_int_sel)
            Dim que_result As OleDbDataReader = rem_int_state.ExecuteReader

            Dim frml As frmremcon = Application.OpenForms("frmremcon")
            If (Not que_result.HasRows) Then
                frml.lstRemInt.Items.RemoveAt(frml.lstRemInt.SelectedIndex)

            Else
                frml.lstRemInt.SetSelected(frml.lstRemInt.SelectedIndex, False)


            End If
            from_rem_con = False
        End If

        Me.Close()

    End Sub

    Private Sub cmdremove_Click(sender As Object, e As EventArgs) Handles cmdremove.Click
        Dim ccount As Integer

        Dim strintindex As Integer
        Dim todevice As String = ""
        Dim tosub_int_num As String = ""
        Dim tointerface As String = ""
        Dim strlineno As Integer
        If lstintname.Text = "" Then
            MsgBox("Please Select SubInterface to remove")
            Exit Sub
        End If
        Dim frm As frmdesmain = Application.OpenForms("frmdesmain")
        ' The selected name must contain a dot, and the text after the first dot is the
        ' sub-interface number, so a name such as Gi0/1.20 gives 20.
        strintindex = Split(lstintname.Text, ".")(1)

        ' ccount first holds the local interface's ip_index and is later reused for the far-end
        ' interface's ip_index.
        ccount = fetch_ipindex()
        Dim connectedint As OleDbDataReader

        Dim intrem_details As OleDbCommand = New OleDbCommand("SELECT todevice,tointerface,to_sub_int_num,lineno FROM sub_int_det WHERE sun_int_num = " & strintindex & " and ref = " & ccount & " ", con)
        connectedint = intrem_details.ExecuteReader
        ' With no matching row, the far-end fields stay empty and strlineno stays 0.
        If connectedint.HasRows Then
            connectedint.Read()
            todevice = connectedint.Item(0)
            tointerface = connectedint.Item(1)
            tosub_int_num = connectedint.Item(2)
            strlineno = connectedint.Item(3)
        End If
        connectedint.Close()
        ' Fewer than two sub_int_det links from this interface to the same far-end interface means
        ' the link being removed is the last one, so its drawn line goes as well. Otherwise the
        ' line is still needed by the other links.
        If functoret_connnum(todevice, tointerface) < 2 Then
            frm.move_drawint(strlineno, devicenet)
            'Delete Connection from sub_int_det database
            Dim dbdelsubint As OleDbCommand = New OleDbCommand("DELETE * FROM sub_int_det WHERE sun_int_num = " & strintindex & " and ref = " & ccount & "", con)
            dbdelsubint.ExecuteNonQuery()
            'Match the Connected Device and connected Interface and Get Who is connectedby name & int

            Dim todevicedet As OleDbCommand = New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
            todevicedet.Parameters.AddWithValue("@hostname", todevice)
            todevicedet.Parameters.AddWithValue("@interfacetype", tointerface)
            connectedint = todevicedet.ExecuteReader
            If connectedint.HasRows Then
                connectedint.Read()
                ccount = connectedint.Item(0)
            End If
            ' Deletes the row stored against the far end, keyed by the far end's sub-interface
            ' number and its own ip_index.
            Dim dbdeltosubint As OleDbCommand = New OleDbCommand("DELETE * FROM sub_int_det WHERE sun_int_num = " & tosub_int_num & " and ref = " & ccount, con)
            dbdeltosubint.ExecuteNonQuery()


            ' Line1 is zero-based, so line number n sits at index n-1, and each later line's ends
            ' and colour are copied one slot down. For example, with ln = 5 and strlineno = 2,
            ' indices 1 to 3 take the values of indices 2 to 4. The now-duplicate last shape at
            ' index 4 is then removed, leaving ln = 4.
            For i As Integer = strlineno - 1 To ln - 2
                Dim existno = strlineno + 1
                Dim changeno = strlineno
                'Move Connection from iptable
                Dim mvln_iptable As OleDbCommand = New OleDbCommand("UPDATE ip SET lineno = " & changeno & " where lineno = " & existno, con)
                mvln_iptable.ExecuteNonQuery()
                'Move Connection from sub_int_det
                Dim mvln_intdet As OleDbCommand = New OleDbCommand("UPDATE sub_int_det SET lineno = " & changeno & " where lineno = " & existno, con)
                mvln_intdet.ExecuteNonQuery()
                ' move all line from the selected line number
                frm.Line1(i).X1 = frm.Line1(i + 1).X1
                frm.Line1(i).X2 = frm.Line1(i + 1).X2
                frm.Line1(i).Y1 = frm.Line1(i + 1).Y1
                frm.Line1(i).Y2 = frm.Line1(i + 1).Y2
                frm.Line1(i).BorderColor = frm.Line1(i + 1).BorderColor

            Next

            frm.ShapeCon.Shapes.Remove(frm.Line1(ln - 1))
            ln -= 1
            'Move Connection from iptable
            Dim all_moveln_iptable As OleDbCommand = New OleDbCommand("UPDATE ip SET lineno = lineno - 1 where lineno > 0 and lineno > " & strlineno, con)
            all_moveln_iptable.ExecuteNonQuery()
            'Move Connection from sub_int_det
            Dim all_moveln_intdet As OleDbCommand = New OleDbCommand("UPDATE sub_int_det SET lineno = lineno - 1 where lineno > 0 and lineno > " & strlineno, con)
            all_moveln_intdet.ExecuteNonQuery()
            MsgBox("The Connection has been removed successfully", MsgBoxStyle.OkOnly, "Connection Removal Success")
        Else
            ' Other links still share the drawn line, so only the two sub_int_det rows for this
            ' link are deleted.
            Dim dbdelsubint As OleDbCommand = New OleDbCommand("DELETE * FROM sub_int_det WHERE sun_int_num = " & strintindex & " and ref = " & ccount & " ", con)
            dbdelsubint.ExecuteNonQuery()
            Dim todevicedet As OleDbCommand = New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
            todevicedet.Parameters.AddWithValue("@hostname", todevice)
            todevicedet.Parameters.AddWithValue("@interfacetype", tointerface)
            connectedint = todevicedet.ExecuteReader
            If connectedint.HasRows Then
                connectedint.Read()
                ccount = connectedint.Item(0)
            End If

            connectedint.Close()

            Dim dbdeltosubint As OleDbCommand = New OleDbCommand("DELETE * FROM sub_int_det WHERE sun_int_num = " & tosub_int_num & " and ref = " & ccount & "", con)
            dbdeltosubint.ExecuteNonQuery()
            MsgBox("The Connection has been removed successfully", MsgBoxStyle.OkOnly, "Connection Removal Success")
        End If

        ' Runs after either branch so that the connected flags of both ends reflect the links that
        ' remain.
        update_iptablefor_connectionfield(todevice, tointerface)
    End Sub

    'This Function is used for update connection field in ip_table when the connections are removed.
    Private Sub update_iptablefor_connectionfield(to_device As String, to_int As String)

        ' The join finds any sub_int_det rows still referencing the local interface. If none are
        ' left, the interface is marked not connected, and the close handler then reads that flag
        ' to drop it from frmremcon's list.
        Dim how_manyrem As OleDbCommand = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? ", con)
        how_manyrem.Parameters.AddWithValue("@hostname", devicenet)
        how_manyrem.Parameters.AddWithValue("@interfacetype", rem_int_sel)
        Dim get_the_det As OleDbDataReader = how_manyrem.ExecuteReader
        If (Not get_the_det.HasRows) Then
            Dim update_connection As OleDbCommand = New OleDbCommand("UPDATE ip SET connected = false  where hostname = ? and interfacetype = ? ", con)
            update_connection.Parameters.AddWithValue("@hostname", devicenet)
            update_connection.Parameters.AddWithValue("@interfacetype", rem_int_sel)
            update_connection.ExecuteNonQuery()
        End If
        get_the_det.Close()
        'For Remote Device
        Dim how_manylocal As OleDbCommand = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? ", con)
        how_manylocal.Parameters.AddWithValue("@hostname", to_device)
        how_manylocal.Parameters.AddWithValue("@interfacetype", to_int)
        get_the_det = how_manylocal.ExecuteReader
        If (Not get_the_det.HasRows) Then
            Dim update_connection As OleDbCommand = New OleDbCommand("UPDATE ip SET connected = false  where hostname = ? and interfacetype = ? ", con)
            update_connection.Parameters.AddWithValue("@hostname", to_device)
            update_connection.Parameters.AddWithValue("@interfacetype", to_int)
            update_connection.ExecuteNonQuery()
        End If
        get_the_det.Close()

        'Remove the Connected interface from LIST
        Dim selectedindex As Integer = lstintname.SelectedIndex
        ' Removes the entry for the removed sub-interface from the name list, using the index that
        ' was selected before removal.
        lstintname.Items.RemoveAt(selectedindex)
        lstcondevname.Items.Remove(selectedindex)
        lstintsubif.Items.Remove(selectedindex)

    End Sub

    ''' <summary>
    ''' Counts the sub_int_det links from the local interface (devicenet, rem_int_sel) to one
    ''' far-end device and interface by reading every joined row. The caller only compares the count
    ''' with 2.
    ''' </summary>
    Private Function functoret_connnum(to_device As String, to_int As String) As Integer

        Dim numberofconnections As Integer = 0


        Dim how_connection As OleDbCommand = New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? and [sub_int_det].todevice  = ? and [sub_int_det].tointerface  = ? ", con)
        how_connection.Parameters.AddWithValue("@hostname", devicenet)
        how_connection.Parameters.AddWithValue("@interfacetype", rem_int_sel)
        how_connection.Parameters.AddWithValue("@todevice", to_device)
        how_connection.Parameters.AddWithValue("@tointerface", to_int)
        Dim get_the_details As OleDbDataReader = how_connection.ExecuteReader

        While get_the_details.Read()
            numberofconnections += 1

        End While
        get_the_details.Close()
        functoret_connnum = numberofconnections
    End Function
    ''' <summary>
    ''' Returns the ip_index of the local interface given by devicenet and rem_int_sel, or 0 when no
    ''' ip row matches, since the Integer is then never assigned.
    ''' </summary>
    Private Function fetch_ipindex() As Integer

        Dim ipindex As OleDbCommand = New OleDbCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", con)
        ipindex.Parameters.AddWithValue("@hostname", devicenet)
        ipindex.Parameters.AddWithValue("@interfacetype", rem_int_sel)
        Dim result As OleDbDataReader = ipindex.ExecuteReader
        Dim return_result As Integer
        If result.HasRows Then
            result.Read()
            return_result = result.Item(0)
        End If
        result.Close()
        Return return_result

    End Function
End Class
