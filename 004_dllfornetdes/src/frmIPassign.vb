' Lets the user assign an IP address and mask to one interface of the current device (devicenet)
' and saves them in the ip table through the shared connection con. On load, devices whose model
' (ipassign_dev) is one of seven listed switch models get one fixed interface and the interface
' lists are disabled. Other devices get three parallel list boxes of interface, address and mask,
' filled row by row so one index addresses all three. Clicking an interface sets the label and
' list_sel_index, which the assign button then uses to validate input, refuse interfaces that have
' subinterfaces, reject duplicate addresses, update the row and refresh the matching list entries.
' Closing the form clears ipassign_dev.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbException
Imports System.Text.RegularExpressions
Imports System.Text
Public Class frmIPassign
    ''' <summary>
    ''' Position of the chosen interface in the three parallel lists. It is set by lstintname_Click
    ''' and cmdipassign_Click, and used after a save to replace the address and mask entries at that
    ''' position.
    ''' </summary>
    Dim list_sel_index As Integer
    Private Sub txtipaddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipaddress.KeyPress
        ' Only digits, the dot and backspace (Chr(8)) are let through; any other key is swallowed
        ' by setting Handled. The full format check still happens later in
        ' CheckValidate_ipaddress.
        If Not ("0123456789." & Chr(8) & ".").Contains(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same key filter as the IP address box.
    ''' </summary>
    Private Sub txtmaskaddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtmaskaddress.KeyPress
        If Not ("0123456789." & Chr(8) & ".").Contains(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub frmIPassign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cmdselect As OleDbCommand
        Dim rs As OleDbDataReader
        lstintname.Items.Clear()
        lstipaddress.Items.Clear()
        lstmaskaddress.Items.Clear()
        ' Only the first row is read, so the label starts on the first interface returned for the
        ' device. If the device has no rows, the label keeps its existing text.
        cmdselect = New OleDbCommand("select interfacetype,ipadd,maskadd from ip where hostname = ? ", con)
        cmdselect.Parameters.AddWithValue("?", devicenet)
        rs = cmdselect.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            lblintname.Text = (rs.Item(0))
        End If
        rs.Close()
        ' The seven models listed here are treated as single-interface devices, and their label is
        ' overwritten with the device name. The same model list is repeated in cmdipassign_Click,
        ' and the two must stay in step.
        If Not ipassign_dev = "2950" And Not ipassign_dev = "1912" And Not ipassign_dev = "2960-24TT-L" And Not ipassign_dev = "2960-8TC-L" And Not ipassign_dev = "2970G-24T" And Not ipassign_dev = "2960S-24PS-L" And Not ipassign_dev = "3550" Then
            load_interfaces()
        Else
            lstintname.Enabled = False
            lstipaddress.Enabled = False
            lstmaskaddress.Enabled = False
            lblintname.Text = devicenet & " IP Configuration"
        End If
    End Sub
    Private Sub load_interfaces()
        Dim cmdselect As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strint_name As String
        Dim strip_address As String
        Dim strmask As String
        cmdselect = New OleDbCommand("select interfacetype,ipadd,maskadd from ip where hostname = ? ", con)
        cmdselect.Parameters.AddWithValue("?", devicenet)
        dr = cmdselect.ExecuteReader
        While dr.Read
            strint_name = dr.Item(0)
            ' Empty or "UA" values are shown as "Unassigned"; the stored text is left unchanged.
            If dr.Item(1) = "" Or dr.Item(1) = "UA" Then
                strip_address = "Unassigned"
            Else
                strip_address = dr.Item(1)
            End If
            If dr.Item(2) = "" Or dr.Item(2) = "UA" Then
                strmask = "Unassigned"
            Else
                strmask = dr.Item(2)
            End If
            ' Adding to all three lists in the same pass keeps item n of each list on the same
            ' database row.
            lstintname.Items.Add(strint_name)
            lstipaddress.Items.Add(strip_address)
            lstmaskaddress.Items.Add(strmask)
        End While
        dr.Close()
    End Sub
    Private Sub lstintname_Click(sender As Object, e As EventArgs) Handles lstintname.Click
        If lstintname.Items.Count > 0 Then
            If lstintname.SelectedItems.Count > 0 Then
                lblintname.Text = lstintname.Text
                list_sel_index = lstintname.SelectedIndex
            End If
        End If
    End Sub
    Private Sub cmdipassign_Click(sender As Object, e As EventArgs) Handles cmdipassign.Click
        Dim strintname As String = ""
        Dim dr As OleDbDataReader
        ' With no selection the index falls back to 0, which matches Load showing the first row's
        ' interface in the label.
        If lstintname.Items.Count > 0 Then
            If lstintname.SelectedItems.Count > 0 Then
                list_sel_index = lstintname.SelectedIndex
            Else
                list_sel_index = 0
            End If
        Else
            list_sel_index = 0
        End If
        If validate_data() Then
            If Not ipassign_dev = "2950" And Not ipassign_dev = "1912" And Not ipassign_dev = "2960-24TT-L" And Not ipassign_dev = "2960-8TC-L" And Not ipassign_dev = "2970G-24T" And Not ipassign_dev = "2960S-24PS-L" And Not ipassign_dev = "3550" Then
                strintname = lblintname.Text
                ' The join finds subinterface records whose ref points to this interface's
                ' ip_index. Any such row blocks the assignment.
                Dim check_sub_int As New OleDbCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ?", con)
                check_sub_int.Parameters.AddWithValue("?", devicenet)
                check_sub_int.Parameters.AddWithValue("?", strintname)
                dr = check_sub_int.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    MsgBox("Please remove the subinterfaces to assign I.P address")
                    dr.Close()
                    Exit Sub
                Else
                    dr.Close()
                End If
            ElseIf ipassign_dev = "2950" Then
                strintname = "FastEthernet1"
            ElseIf ipassign_dev = "1912" Then
                strintname = "Ethernet0"
            ElseIf ipassign_dev = "2960-24TT-L" Then
                strintname = "FastEthernet1"
            ElseIf ipassign_dev = "2960-8TC-L" Then
                strintname = "FastEthernet1"
            ElseIf ipassign_dev = "2970G-24T" Then
                strintname = "FastEthernet1"
            ElseIf ipassign_dev = "2960S-24PS-L" Then
                strintname = "FastEthernet1"
            ElseIf ipassign_dev = "3550" Then
                strintname = "FastEthernet1"
            End If
            Dim stripadd As String
            Dim strmaskadd As String
            stripadd = txtipaddress.Text
            strmaskadd = txtmaskaddress.Text
            Dim flagcond As Boolean
            Dim maskcond As Boolean
            flagcond = CheckValidate_ipaddress(stripadd)
            maskcond = CheckValidate_ipaddress(strmaskadd)
            ' Both fields are checked before anything is reported, so the message names exactly
            ' the invalid field or fields. Only the invalid box is cleared, and focus moves to it.
            If flagcond = False And maskcond = False Then
                MsgBox("Invalid IP address and Mask address")
                txtipaddress.Text = ""
                txtmaskaddress.Text = ""
                txtipaddress.Focus()
                Exit Sub
            ElseIf flagcond = False And maskcond = True Then
                MsgBox("Invalid IP address")
                txtipaddress.Text = ""
                txtipaddress.Focus()
                Exit Sub
            ElseIf flagcond = True And maskcond = False Then
                MsgBox("Invalid Mask address")
                txtmaskaddress.Text = ""
                txtmaskaddress.Focus()
                Exit Sub
            End If
            ' A duplicate blocks the save and clears both boxes; otherwise the row for this host
            ' and interface is updated.
            If check_iprepeat(stripadd, strintname) Then
                MsgBox("This IP address is already assigned")
                txtipaddress.Text = ""
                txtmaskaddress.Text = ""
                txtipaddress.Focus()
                Exit Sub
            Else
                update_ip_table(stripadd, strmaskadd, strintname)
            End If
            txtipaddress.Text = ""
            txtmaskaddress.Text = ""
            If Not ipassign_dev = "2950" And Not ipassign_dev = "1912" And Not ipassign_dev = "2960-24TT-L" And Not ipassign_dev = "2960-8TC-L" And Not ipassign_dev = "2970G-24T" And Not ipassign_dev = "2960S-24PS-L" And Not ipassign_dev = "3550" Then
                If lstipaddress.Items(list_sel_index) <> "" Then
                    lstipaddress.Items.Remove(list_sel_index)
                End If
                If lstmaskaddress.Items(list_sel_index) <> "" Then
                    lstmaskaddress.Items.Remove(list_sel_index)
                End If
                ' Replacing by RemoveAt and then Insert at the same index keeps the three lists
                ' aligned while showing the newly saved address and mask.
                lstipaddress.Items.RemoveAt(list_sel_index)
                lstipaddress.Items.Insert(list_sel_index, stripadd)
                lstmaskaddress.Items.RemoveAt(list_sel_index)
                lstmaskaddress.Items.Insert(list_sel_index, strmaskadd)
            End If
        End If
    End Sub
    Private Function check_iprepeat(ByVal stripadd As String, ByVal strintname As String) As Boolean
        Dim cmdselect As OleDbCommand
        Dim DR As OleDbDataReader
        check_iprepeat = False
        cmdselect = New OleDbCommand("select * from ip where ipadd = ? And (hostname <> ? Or interfacetype <> ?) ", con)
        cmdselect.Parameters.AddWithValue("?", stripadd)
        cmdselect.Parameters.AddWithValue("?", devicenet)
        cmdselect.Parameters.AddWithValue("?", strintname)
        DR = cmdselect.ExecuteReader
        If DR.HasRows Then
            DR.Read()
            check_iprepeat = True
            DR.Close()
        Else
            DR.Close()
        End If
    End Function
    ''' <summary>
    ''' Overwrites the address and mask of the row that matches both host and interface. If no row
    ''' matches, the UPDATE changes nothing and raises no error.
    ''' </summary>
    Private Sub update_ip_table(ByVal stripadd As String, ByVal strmaskadd As String, ByVal strintname As String)
        Dim cmd1 As OleDbCommand
        cmd1 = New OleDbCommand("UPDATE ip SET  ipadd  = ?, maskadd = ? where hostname = ? and interfacetype = ?", con)
        cmd1.Parameters.AddWithValue("?", stripadd)
        cmd1.Parameters.AddWithValue("?", strmaskadd)
        cmd1.Parameters.AddWithValue("?", devicenet)
        cmd1.Parameters.AddWithValue("?", strintname)
        cmd1.ExecuteNonQuery()
    End Sub
    Private Function condto_checkipandmask(ByVal straddress As String, ByVal strtxt As String) As Boolean
        Dim strsplit() As String
        Dim flag As Boolean
        Dim i As Integer
        flag = True
        strsplit = Split(straddress, ".")
        If UBound(strsplit) <> 3 Then
            Return False
        Else
            For i = 0 To UBound(strsplit) - 1
                If strsplit(i) >= 0 And strsplit(i) <= 255 Then
                    flag = True
                Else
                    flag = False
                    Exit For
                End If
            Next i
        End If
        Return flag
    End Function
    ''' <summary>
    ''' The return value starts as True and stays True unless a branch returns False. That happens
    ''' when either box is empty, or when the label still reads "X", which is taken to mean no
    ''' interface was chosen; in that case both boxes are cleared.
    ''' </summary>
    Private Function validate_data() As Boolean
        validate_data = True
        If txtipaddress.Text = "" Or txtmaskaddress.Text = "" Then
            MsgBox("Please fill in the IP and MASK address fields")
            Return False
        ElseIf lblintname.Text = "X" Then
            MsgBox("Please select the Interface Name" & vbCrLf &
                    "for which IP Address to be assigned")
            txtipaddress.Text = ""
            txtmaskaddress.Text = ""
            Return False
        End If
    End Function
    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        ' Clearing ipassign_dev here means that if the form is opened again without the model
        ' being set, it takes the list-based path.
        ipassign_dev = ""
        Me.Close()
    End Sub

    Function CheckValidate_ipaddress(ByVal strFindin As String) As Boolean
        Dim oRegex As New System.Text.RegularExpressions.Regex("^(([01]?\d\d?|2[0-4]\d|25[0-5])\.){3}([01]?\d\d?|25[0-5]|2[0-4]\d)$")
        Dim blnFlag As Boolean = True
        If oRegex.IsMatch(strFindin) = False Then
            blnFlag = False
        End If
        Return blnFlag
    End Function
End Class
