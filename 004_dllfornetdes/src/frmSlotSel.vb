''' <summary>
''' Lets the user pick an interface for each WAN slot of the device model named in drag_device_cat,
''' then records the picks in the shared interfaces_selected array. On load, five hidden
''' label/combobox pairs are stacked inside fraslot. Next, the slot rows for the model are read, and
''' each non-default slot reveals one pair and fills its list from interface_info. The "Slot 1" row
''' gets a disabled, grey pair and shows Label1 and Label2. Load then clears entries 0 to 10 of
''' interfaces_selected, and cmdok writes "slot/choice" strings into them before closing. The pairs
''' must exist before the query runs, because the query indexes the arrays directly.
''' </summary>
Public Class frmSlotSel
    Private slot_control_num As Integer
    Private cmbwanslot() As ComboBox
    Private lblwanslot() As Label

    Private Sub create_combobox_labelcontrols()
        ' An upper bound of 4 gives five elements, indices 0 to 4, and the loop below fills each
        ' one.
        ReDim cmbwanslot(4)
        ReDim lblwanslot(4)
        For i = 0 To 4
            cmbwanslot(i) = New ComboBox
            lblwanslot(i) = New Label

            cmbwanslot(i).Name = "cmbwanslot" & i + 1
            lblwanslot(i).Name = "lblwanslot" & i + 1
            cmbwanslot(i).Text = "(empty)"
            ' These placeholder captions are zero-based while the control names are one-based;
            ' proctoload_slotdetails overwrites the caption of every pair it reveals with the
            ' slot_number text.
            lblwanslot(i).Text = "WAN Slot" & i
            If i = 0 Then
                lblwanslot(i).Location = New Point(16, 28)
                cmbwanslot(i).Location = New Point(16, 52)
            Else
                lblwanslot(i).Left = lblwanslot(i - 1).Left
                cmbwanslot(i).Left = cmbwanslot(i - 1).Left
                ' Each later pair is chained below the one before it: its label starts 10 pixels
                ' under the previous combobox, and its combobox sits directly under that label.
                lblwanslot(i).Top = cmbwanslot(i - 1).Top + cmbwanslot(i - 1).Height + 10
                cmbwanslot(i).Top = lblwanslot(i).Top + lblwanslot(i).Height
            End If
            ' Every pair stays hidden until proctoload_slotdetails finds a non-default slot for
            ' its index.
            cmbwanslot(i).Visible = False
            lblwanslot(i).Visible = False
            lblwanslot(i).AutoSize = False
            lblwanslot(i).Font = New Font("Arial", 10, FontStyle.Regular)
            cmbwanslot(i).Font = New Font("Arial", 10, FontStyle.Regular)
            cmbwanslot(i).Size = New Size(192, 21)
            fraslot.Controls.Add(lblwanslot(i))
            fraslot.Controls.Add(cmbwanslot(i))
        Next i
    End Sub


    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click
        Dim intintl As Integer
        intintl = 0
        Dim selint, selintarr() As String
        For i = 0 To UBound(cmbwanslot)
            selint = cmbwanslot(i).Text
            ' A choice built from a paired interface number splits into parts; for example "0
            ' Serial and1" becomes "0 Serial " and "1", and after trimming these are stored as
            ' "Slot 2/0 Serial" and "Slot 2/1".
            selintarr = Split(selint, "and")
            If selint <> "(empty)" And selint <> "" Then
                ' For a multi-part choice, the write position is raised to at least i, so its
                ' entries start at the slot's own index and then take consecutive entries.
                If UBound(selintarr) > 0 Then
                    If i >= intintl Then
                        intintl = i
                    End If
                    For j = 0 To UBound(selintarr)
                        interfaces_selected(intintl) = lblwanslot(i).Text & "/" & Trim$(selintarr(j))
                        intintl = intintl + 1
                    Next j
                Else
                    ' A single choice goes to index i unless earlier multi-part choices already
                    ' pushed the write position past i; for example, two parts from slot 0 fill
                    ' entries 0 and 1, so a single choice in slot 1 is written at 2.
                    If intintl > i Then
                        interfaces_selected(intintl) = lblwanslot(i).Text & "/" & cmbwanslot(i).Text
                        intintl = intintl + 1
                    Else
                        interfaces_selected(i) = lblwanslot(i).Text & "/" & cmbwanslot(i).Text
                    End If
                End If
            End If
        Next
        Me.Close()


    End Sub

    Private Sub frmSlotSel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        create_combobox_labelcontrols()
        Call proctoload_slotdetails()
        For i = 0 To 10
            interfaces_selected(i) = ""
        Next i
    End Sub


    Private Sub proctoload_slotdetails()
        Dim powerrs As OleDb.OleDbDataReader
        Dim intf_cmd As OleDb.OleDbCommand
        Dim inttyperes As OleDb.OleDbDataReader
        Dim inttyperec, intnumrec As String
        Dim loc1inearr As Integer
        Dim presbackup, presmain As String
        Dim slotIndex, i As Integer
        Dim powercmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT [device_models].[device_model],[slot_info].[slot_index],[slot_info].[slot_number]FROM (device_models INNER JOIN slot_info ON [device_models].[device_index]=[slot_info].[ref]) where [device_models].[device_model] = ? order by [slot_info].[slot_number] ", con)
        ' Appending "" turns Nothing into an empty string for the parameter.
        powercmd.Parameters.AddWithValue("@device_model", drag_device_cat & "")
        powerrs = powercmd.ExecuteReader()
        ' i counts only shown slots, so pair index follows the order of non-default rows by
        ' slot_number, not slot_index.
        i = 0
        While powerrs.Read()
            Dim typePower As String
            slotIndex = powerrs(1)
            typePower = powerrs(2)
            If typePower <> "default_slot" Then
                ' The "Slot 1" pair is still shown and filled below; it is only disabled and
                ' greyed, and its pair index is saved in slot_control_num.
                If typePower = "Slot 1" Then
                    lblwanslot(i).Enabled = False
                    cmbwanslot(i).Enabled = False
                    lblwanslot(i).BackColor = Color.DarkGray
                    cmbwanslot(i).BackColor = Color.DarkGray
                    slot_control_num = i
                    Label2.Visible = True
                    Label1.Visible = True
                End If
                lblwanslot(i).Visible = True
                lblwanslot(i).Text = typePower
                cmbwanslot(i).Visible = True

                intf_cmd = New OleDb.OleDbCommand("SELECT  interface_type,interface_num FROM interface_info where ref=?", con)
                intf_cmd.Parameters.AddWithValue("@ref", slotIndex)
                inttyperes = intf_cmd.ExecuteReader()
                While inttyperes.Read()
                    inttyperec = inttyperes(0)
                    intnumrec = inttyperes(1)
                    ' For intnumrec "0and1" and type "Serial", the item becomes "0 Serial and1";
                    ' this is the form that cmdok later splits on "and".
                    loc1inearr = InStr(intnumrec, "and")
                    If loc1inearr > 0 Then
                        presbackup = Mid(intnumrec, 1, 1)
                        presmain = Mid(intnumrec, loc1inearr)
                        cmbwanslot(i).Items.Add(presbackup & " " & inttyperec & " " & presmain)
                    Else
                        cmbwanslot(i).Items.Add(intnumrec & " " & inttyperec)
                    End If
                End While
                inttyperes.Close()
            End If
            ' Rows named default_slot use up no pair, so the next shown slot takes the same index.
            If typePower <> "default_slot" Then i = i + 1
        End While
        powerrs.Close()
    End Sub
End Class
