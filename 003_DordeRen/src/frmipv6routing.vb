' Lists the IPv6 static routes stored for the current device in a grid. It opens a route editor
' form to add or edit a route, or deletes the selected route by sending a "no ipv6 route" command.
' The shared flag blnbutendis links the handlers: add and edit set it and disable buttons while
' the editor is open, Activated reloads the grid and re-enables buttons only when the flag is
' false, and FormClosing refuses a user close while it is set. Column 2 holds either a forwarding
' address or an interface name, and its Tag ("ipadd" or "iname") records which.
Imports System.Data.OleDb
Public Class frmipv6routing
    ''' <summary>
    ''' Holds the column-2 Tag of the row most recently deleted, and is passed to the editor in add
    ''' mode; it is Nothing until a delete runs.
    ''' </summary>
    Dim strtmptext As String

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        blnbutendis = True
        butadd.Enabled = False
        butedit.Enabled = False
        butclose.Enabled = False
        ' The "a" argument selects add mode; the next three arguments sit where edit mode passes
        ' prefix, mask and next hop.
        Dim cli = New frmipv6staticroute("a", "b", "c", "d", strtmptext)
        cli.Show()

    End Sub

    Private Sub frmipv6routing_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Reloading on every activation lets rows saved in the editor appear once this form
        ' regains focus.
        fetch_staticroutedetails()
        If blnbutendis = False Then
            butadd.Enabled = True
            butedit.Enabled = True
            butclose.Enabled = True
        End If
    End Sub

    Private Sub fetch_staticroutedetails()

        ' Clearing first keeps repeated activations from stacking duplicate rows, and makes
        ' intcntr match each new row's index.
        dgstaticrouting.Rows.Clear()

        Dim inttemp As Integer
        inttemp = functoret_devindex()

        ' Columns are read by position: 0 prefix, 1 prefix length, 2 forwarding address, 3
        ' outgoing interface.
        Dim cmd As OleDbCommand = New OleDbCommand("select * from ipv6_static_route where refdev=" & inttemp, con)
        Dim data As OleDbDataReader = cmd.ExecuteReader
        Dim intcntr As Integer
        intcntr = 0
        Dim strdest_prefix, strdest_prefixmask, strint_fwdaddress, stroutint As String
        While data.Read


            strdest_prefix = data(0)
            strdest_prefixmask = data(1)
            strint_fwdaddress = data(2)
            stroutint = data(3)
            dgstaticrouting.Rows.Add()

            dgstaticrouting.Rows(intcntr).Cells(0).Value = strdest_prefix
            dgstaticrouting.Rows(intcntr).Cells(1).Value = strdest_prefixmask
            ' A forwarding address wins over an interface; empty and "UA" both count as unset. If
            ' both are unset, cell 2 stays blank with no Tag.
            If strint_fwdaddress <> "" And strint_fwdaddress <> "UA" Then
                dgstaticrouting.Rows(intcntr).Cells(2).Value = strint_fwdaddress
                dgstaticrouting.Rows(intcntr).Cells(2).Tag = "ipadd"
            ElseIf stroutint <> "" And stroutint <> "UA" Then
                ' The stored interface name is passed through functocheck_waninterfaces before it
                ' is shown.
                stroutint = functocheck_waninterfaces(stroutint)
                dgstaticrouting.Rows(intcntr).Cells(2).Value = stroutint
                dgstaticrouting.Rows(intcntr).Cells(2).Tag = "iname"
            End If


            intcntr += 1
        End While
        data.Close()
    End Sub

    Private Sub frmipv6routing_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Other close reasons fall through to the empty Case Else, so the close is not cancelled.
        Select Case e.CloseReason

            Case CloseReason.UserClosing ' user clicked the [X] button

                ' A user close succeeds only when no editor is open, and it then clears
                ' blnisfrunning.
                If blnbutendis = False Then
                    blnisfrunning = False
                Else
                    e.Cancel = True ' suppresses the responsibility to close
                End If

            Case Else

        End Select
    End Sub

    Private Function functoret_devindex() As Integer
        ' Finds the row for the device named in deviceused; its first column is the index that
        ' route rows store in refdev.
        Dim selectcmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        selectcmd.Parameters.AddWithValue("?", "" & deviceused)
        Dim data As OleDbDataReader = selectcmd.ExecuteReader

        ' With no matching device the function ends without Return, so it yields 0 and the route
        ' query then looks for refdev=0.
        If data.HasRows Then
            data.Read()
            Dim inttemp As Integer
            inttemp = data(0)

            data.Close()

            Return inttemp
        End If
        data.Close()
    End Function

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub
    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        If dgstaticrouting.Rows.Count = 0 Then
            MsgBox("Static route details not found")
            Exit Sub
        End If
        Dim intcntr As Integer, introwindex As Integer
        introwindex = -1
        ' Only the first selected row is used, even if several are selected.
        For intcntr = 0 To dgstaticrouting.Rows.Count - 1
            If dgstaticrouting.Rows(intcntr).Selected = True Then
                introwindex = intcntr
                Exit For
            End If
        Next

        If introwindex = -1 Then
            MsgBox("Please select a row for edit an interface")
            Exit Sub
        End If
        blnbutendis = True
        butadd.Enabled = False
        butedit.Enabled = False

        Dim strstatic_dest_prefix, stroldstatic_prefix As String
        strstatic_dest_prefix = dgstaticrouting.Rows(introwindex).Cells(0).Value
        stroldstatic_prefix = dgstaticrouting.Rows(introwindex).Cells(0).Value

        ' The "e" mode passes the row's prefix, length and column-2 value, plus the Tag so the
        ' editor knows whether that value is an address or an interface.
        Dim cli = New frmipv6staticroute("e", dgstaticrouting.Rows(introwindex).Cells(0).Value, dgstaticrouting.Rows(introwindex).Cells(1).Value, dgstaticrouting.Rows(introwindex).Cells(2).Value, dgstaticrouting.Rows(introwindex).Cells(2).Tag)
        cli.Show()

    End Sub
    Private Sub butdelete_Click(sender As Object, e As EventArgs) Handles butdelete.Click
        Dim introwindex As Integer = 0
        If dgstaticrouting.Rows.Count > 0 Then
            Dim intcntr As Integer
            intcntr = -1

            If dgstaticrouting.Rows.Count = 0 Then
                MsgBox("No rows to delete", MsgBoxStyle.OkOnly, "CYDEVEX")
                Exit Sub
            End If
            ' intcntr keeps the index of the row handled, so it is still -1 after the loop only if
            ' no row was selected.
            For introwindex = 0 To dgstaticrouting.Rows.Count - 1

                If dgstaticrouting.Rows(introwindex).Selected = True Then
                    Dim strdest_prefix As String, strdest_prefixmask As String, strint_fwdaddress As String, stroutint As String
                    Dim teintrowindex As Integer

                    ' Values come from the selected row, and Exit For then stops after one removal
                    ' per click.
                    teintrowindex = introwindex
                    intcntr = introwindex
                    strdest_prefix = dgstaticrouting.Rows(teintrowindex).Cells(0).Value
                    strdest_prefixmask = dgstaticrouting.Rows(teintrowindex).Cells(1).Value
                    strtmptext = dgstaticrouting.Rows(teintrowindex).Cells(2).Tag

                    If strtmptext = "ipadd" Then
                        strint_fwdaddress = dgstaticrouting.Rows(teintrowindex).Cells(2).Value
                        ' The default route is sent as written, with no length appended. Other
                        ' prefixes are joined as prefix/length: "2001:db8::", "32", "2001:db8::1"
                        ' gives "no ipv6 route 2001:db8::/32 2001:db8::1".
                        If strdest_prefix = "::/0" Then

                            ' The command travels through the shared prompt and query_rec
                            ' variables, which are set before multicmdlevelcheck2 is called.
                            prompt = "(config)#"
                            query_rec = "no ipv6 route ::/0 " & strint_fwdaddress
                            multicmdlevelcheck2()
                            ' Only the grid row is removed here; the next Activated reload
                            ' rebuilds the grid from the stored table.
                            dgstaticrouting.Rows.RemoveAt(teintrowindex)
                            Exit For
                        Else

                            prompt = "(config)#"
                            query_rec = "no ipv6 route " & strdest_prefix & "/" & strdest_prefixmask & " " & strint_fwdaddress
                            multicmdlevelcheck2()
                            dgstaticrouting.Rows.RemoveAt(teintrowindex)
                            Exit For
                        End If

                    ElseIf strtmptext = "iname" Then

                        stroutint = dgstaticrouting.Rows(teintrowindex).Cells(2).Value
                        If strdest_prefix = "::/0" Then

                            prompt = "(config)#"
                            query_rec = "no ipv6 route ::/0 " & stroutint
                            multicmdlevelcheck2()
                            dgstaticrouting.Rows.RemoveAt(teintrowindex)
                            Exit For
                        Else

                            prompt = "(config)#"
                            query_rec = "no ipv6 route " & strdest_prefix & "/" & strdest_prefixmask & " " & stroutint
                            multicmdlevelcheck2()
                            dgstaticrouting.Rows.RemoveAt(teintrowindex)
                            Exit For
                        End If

                    End If


                End If

            Next
            If intcntr = -1 Then
                MsgBox("Please select a row to delete")
            Else

            End If

        Else
            MsgBox("NAT pool is not configured , or there is no rows to delete", MsgBoxStyle.OkOnly, "CYDEVEX")
        End If

    End Sub

    ''' <summary>
    ''' Nothing runs on load; the grid is first filled by the Activated handler when the form is
    ''' shown.
    ''' </summary>
    Private Sub frmipv6routing_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
