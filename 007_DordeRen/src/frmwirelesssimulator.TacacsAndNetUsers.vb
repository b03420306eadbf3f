' Keeps two sets of settings in OleDb tables and edits them through grids and input panels on the
' form: TACACS+ server entries, split across authentication, accounting and authorization tables,
' and local net users. The form-level string strradiustext picks which TACACS+ table every query
' uses. Button captions ("New", "Apply", "Back") and header label texts ending in "> New" or ">
' Edit" act as the mode state, and the save paths read that state to choose between an insert and
' an update. The flow is: a grid click or New opens the panel; Apply validates and then inserts or
' updates; the grid is then rebuilt from the table.
Imports System.Net
Imports System.IO.IsolatedStorage
Imports System.IO.File
Imports System.IO.Stream
Imports System.IO.FileStream
Imports System.IO.StreamWriter
Imports System.IO.FileAccess
Imports System.Net.Dns
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Security.Cryptography
Imports System.Windows
Imports System.String
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds dgtacacs from the table chosen by strradiustext, one row per record, with the cells
    ''' index, address, port as text and "Enabled"/"Disabled". For example, a record with serv_index
    ''' 2, portnum 49 and serverstatus True shows as 2, its address, "49", "Enabled".
    ''' </summary>
    Private Sub proctodisplay_tacacs_detailsongrid()

        Dim datrdr As OleDbDataReader, intservind As Integer, introwpos As Integer
        Dim strservadd As String, blnservstatus As Boolean
        Dim cmdget As OleDbCommand, intportnum As Integer
        Dim strtblname As String

        strtblname = ""
        ' The three mode values map to the three TACACS+ tables; this same mapping appears in each
        ' TACACS+ method below.
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"

        End If
        cmdget = New OleDbCommand("select * from " & strtblname, con)
        datrdr = cmdget.ExecuteReader
        ' Clearing first makes the grid's row indices start at 0, so introwpos (starting at 0)
        ' always points at the row just added.
        dgtacacs.Rows.Clear()
        While datrdr.Read = True
            ' Add appends one blank row, which the following lines fill through introwpos.
            dgtacacs.Rows.Add()
            intservind = datrdr.Item("serv_index")
            strservadd = datrdr.Item("server_address")
            blnservstatus = datrdr.Item("serverstatus")
            intportnum = datrdr.Item("portnum")
            dgtacacs.Rows(introwpos).Cells(0).Value = intservind
            dgtacacs.Rows(introwpos).Cells(1).Value = strservadd

            dgtacacs.Rows(introwpos).Cells(2).Value = CStr(intportnum)
            If blnservstatus = True Then
                dgtacacs.Rows(introwpos).Cells(3).Value = "Enabled"
            ElseIf blnservstatus = False Then
                dgtacacs.Rows(introwpos).Cells(3).Value = "Disabled"
            End If
            introwpos = introwpos + 1
        End While
        ' The reader is closed before returning, so later commands on the shared connection con
        ' start with no reader still open on it.
        datrdr.Close()


    End Sub

    ''' <summary>
    ''' Only clicks in column 0, the index column, open the edit panel, and only when that cell
    ''' holds an index above 0.
    ''' </summary>
    Private Sub dgtacacs_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgtacacs.CellClick

        Dim introwindex As Integer = 0
        Dim intservind As Integer = 0

        If dgtacacs.Rows.Count > 0 Then
            If dgtacacs.CurrentCell.ColumnIndex = 0 Then
                introwindex = dgtacacs.CurrentRow.Index
                intservind = dgtacacs.Rows(introwindex).Cells(0).Value
                If intservind > 0 Then
                    ' The label keeps the index being edited; updatetacacsserverdetails later uses
                    ' its text as the WHERE value.
                    lbltacacsserverind.Text = intservind
                    ' This sets the header to the "> Edit" text, which insertupdatetacacsdetails
                    ' matches to choose an update on Apply.
                    proctodisptacacstextineditmode()

                    buttacacsnew.Text = "Apply"
                    buttacacsback.Visible = True
                    paneltacacsnew.Visible = True
                    paneltacacsnew.Size = New Size(392, 248)
                    paneltacacsnew.Location = New Point(35, 52)
                    paneltacacsnew.AutoScroll = True
                    ' Address and port are locked because the update statement does not write
                    ' them, so changes to them would not be saved.
                    txttacacsserveradd.ReadOnly = True
                    txttacacsserveradd.BackColor = Color.White
                    txttacacsportnum.ReadOnly = True
                    txttacacsportnum.BackColor = Color.White
                    ' In edit mode the index is fixed, so a label shows it in place of the index
                    ' combo box.
                    cbotacacsservindex.Visible = False
                    lbltacacsserverind.Visible = True
                    dgtacacs.Visible = False
                    procto_fetch_tacacsserveraccdetails(intservind)
                End If
            End If

        End If

    End Sub

    Private Sub proctodisptacacstextineditmode()

        If strradiustext = "tauth" Then
            lbltacacsdes.Text = "TACACS+ Authentication Servers > Edit"
        ElseIf strradiustext = "tacc" Then
            lbltacacsdes.Text = "TACACS+ Accounting Servers > Edit"
        ElseIf strradiustext = "tauthor" Then
            lbltacacsdes.Text = "TACACS+ Authorization Servers > Edit"
        End If


    End Sub

    ''' <summary>
    ''' Loads one record by serv_index into the panel fields. If no record matches, the fields keep
    ''' whatever they held before.
    ''' </summary>
    Private Sub procto_fetch_tacacsserveraccdetails(ByVal intservind As Integer)

        Dim strtblname As String
        Dim cmdget As OleDbCommand, datrdr As OleDbDataReader

        strtblname = ""
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"

        End If
        cmdget = New OleDbCommand("select * from " & strtblname & " where serv_index=" & intservind, con)
        datrdr = cmdget.ExecuteReader
        If datrdr.HasRows = True Then
            datrdr.Read()
            txttacacsserveradd.Text = datrdr.Item("server_address")
            cbotacacssecretformat.Text = datrdr.Item("sharedsecretformat")
            txttacacssharedsecret.Text = datrdr.Item("sharedsecrettext")
            ' The confirmation box gets the same stored secret, so validate_tacacsdetails passes
            ' its match check when the secret is left unchanged.
            txttacacsconfirmsharedsecret.Text = datrdr.Item("sharedsecrettext")
            txttacacsportnum.Text = datrdr.Item("portnum")
            txttacacsservertimeout.Text = datrdr.Item("servertimeout")
            ' CBool turns the stored status into the combo text that savetacacsserverdetails and
            ' updatetacacsserverdetails map back to a Boolean.
            If CBool(datrdr.Item("serverstatus")) Then
                cbotacacsserverstatus.Text = "Enabled"
            Else
                cbotacacsserverstatus.Text = "Disabled"
            End If
        End If
        datrdr.Close()
    End Sub

    ''' <summary>
    ''' The one button serves as both New and Apply, depending on its caption. New opens an empty
    ''' panel, and Apply validates, saves and returns to the grid.
    ''' </summary>
    Private Sub buttacacsnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttacacsnew.Click


        If buttacacsnew.Text = "New" Then
            'check for the number of entries already in the table
            ' if there are already 3 or more entries then restrict the user from adding more
            If check_numofentries() >= 3 Then
                MsgBox("Cant create more than 3 entries")
                Exit Sub
            End If
            proctofill_tacacsservind()
            buttacacsnew.Text = "Apply"
            buttacacsback.Visible = True
            dgtacacs.Visible = False
            paneltacacsnew.Visible = True
            paneltacacsnew.AutoScroll = True
            paneltacacsnew.Size = New Size(392, 248)
            paneltacacsnew.Location = New Point(35, 52)
            ' Index 0 picks the first item in each combo box; for the index combo that is the
            ' lowest free index.
            cbotacacsserverstatus.SelectedIndex = 0
            cbotacacsservindex.SelectedIndex = 0
            cbotacacssecretformat.SelectedIndex = 0
            ' The defaults are a timeout of 5 and port 49. They are assigned as integers and
            ' stored as their text.
            txttacacsservertimeout.Text = 5
            txttacacsportnum.Text = 49
            txttacacsportnum.ReadOnly = False
            txttacacsserveradd.Text = ""
            txttacacsserveradd.ReadOnly = False
            txttacacssharedsecret.Text = ""
            txttacacsconfirmsharedsecret.Text = ""
            cbotacacsservindex.Visible = True
            lbltacacsserverind.Visible = False
            ' The "> New" header text is what insertupdatetacacsdetails matches to choose an
            ' insert.
            If strradiustext = "tauth" Then
                lbltacacsdes.Text = "TACACS+ Authentication Servers > New"
            ElseIf strradiustext = "tacc" Then
                lbltacacsdes.Text = "TACACS+ Accounting Servers > New"
            ElseIf strradiustext = "tauthor" Then
                lbltacacsdes.Text = "TACACS+ Authorization Servers > New"
            End If
        ElseIf buttacacsnew.Text = "Apply" Then
            ' On a failed check the panel stays open with the "Apply" caption, so the user can
            ' correct the input and press it again.
            If validate_tacacsdetails() = False Then Exit Sub

            insertupdatetacacsdetails()
            buttacacsnew.Text = "New"
            buttacacsback.Visible = False
            dgtacacs.Visible = True
            dgtacacs.Location = New Point(35, 54)
            dgtacacs.Size = New Size(451, 130)
            paneltacacsnew.Visible = False
            ' The grid is reloaded so that it shows the row just inserted or updated.
            proctodisplay_tacacs_detailsongrid()
        End If

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order; the first failure shows its message and returns False.
    ''' For example, an empty address reports only the address message, even if the secrets are also
    ''' missing. Port and timeout are checked last, only after the secret checks pass.
    ''' </summary>
    Private Function validate_tacacsdetails() As Boolean
        Dim blnflag As Boolean
        Dim strshrdsec As String, strconfirmsharedsec As String
        blnflag = True
        If txttacacsserveradd.Text = "" Then
            MsgBox("Please enter server ip address")
            blnflag = False
            Return blnflag
        ElseIf CheckValidate(txttacacsserveradd.Text) = False Then
            MsgBox("Please enter valid ip address")
            blnflag = False
            Return blnflag
        ElseIf txttacacssharedsecret.Text = "" Then
            MsgBox("Shared secret attribute is mandatory,please specify it")
            blnflag = False
            Return blnflag
        ElseIf txttacacsconfirmsharedsecret.Text = "" Then
            MsgBox("Confirm Shared secret attribute is mandatory,please specify it")
            blnflag = False
            Return blnflag
        ElseIf IsAlphaNum1(txttacacssharedsecret.Text) = False Then
            MsgBox("Shared secret is alphanumeric")
            blnflag = False
            Return blnflag
        Else
            strshrdsec = txttacacssharedsecret.Text
            strconfirmsharedsec = txttacacsconfirmsharedsecret.Text
            ' The two must match exactly, letter case included.
            If strshrdsec <> strconfirmsharedsec Then
                MsgBox("Shared secret doesn't match with confirm shared secret")
                blnflag = False
                Return blnflag
            End If
            ' IsNumeric accepts any numeric text, so a value such as "4.9" passes this check.
            If IsNumeric(txttacacsportnum.Text) = False Then
                MsgBox("Portnumber, Invalid value please specify a number")
                blnflag = False
                Return blnflag
            ElseIf IsNumeric(txttacacsservertimeout.Text) = False Then
                MsgBox("ServerTimeout, Invalid value please specify a number")
                blnflag = False
                Return blnflag
            End If
        End If
        Return blnflag
    End Function

    ''' <summary>
    ''' Chooses insert or update from the header text. Any other header text, such as the plain
    ''' title set by the Back button, matches neither case and saves nothing.
    ''' </summary>
    Private Sub insertupdatetacacsdetails()

        Select Case lbltacacsdes.Text
            Case "TACACS+ Authentication Servers > New", "TACACS+ Accounting Servers > New", "TACACS+ Authorization Servers > New"
                savetacacsserverdetails()
            Case "TACACS+ Authentication Servers > Edit", "TACACS+ Accounting Servers > Edit", "TACACS+ Authorization Servers > Edit"
                updatetacacsserverdetails()
        End Select


    End Sub

    ''' <summary>
    ''' Inserts a new record into the mode's table from the panel fields, with the status combo text
    ''' turned into a Boolean.
    ''' </summary>
    Private Sub savetacacsserverdetails()

        Dim strtblname As String
        Dim cmdput As OleDbCommand, blnstatus As Boolean

        strtblname = ""
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"

        End If
        If cbotacacsserverstatus.Text = "Enabled" Then
            blnstatus = True
        Else
            blnstatus = False
        End If
        ' OleDb binds "?" placeholders by position, so the AddWithValue calls must follow the
        ' column order in this list; the parameter names do not matter.
        cmdput = New OleDbCommand("insert into " & strtblname & "(serv_index,server_address,sharedsecretformat,sharedsecrettext,portnum,serverstatus,servertimeout) values(?,?,?,?,?,?,?)", con)
        ' The index, port and timeout go in as their combo or textbox text.
        cmdput.Parameters.AddWithValue("@serv_index", cbotacacsservindex.Text)
        cmdput.Parameters.AddWithValue("@server_address", txttacacsserveradd.Text)
        cmdput.Parameters.AddWithValue("@sharedsecretformat", cbotacacssecretformat.Text)
        cmdput.Parameters.AddWithValue("@sharedsecrettext", txttacacssharedsecret.Text)
        cmdput.Parameters.AddWithValue("@portnum", txttacacsportnum.Text)
        cmdput.Parameters.AddWithValue("@serverstatus", blnstatus)
        cmdput.Parameters.AddWithValue("@servertimeout", txttacacsservertimeout.Text)
        cmdput.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Updates only the secret, status and timeout of the record whose serv_index matches the
    ''' label. The address, port and secret format are left as stored.
    ''' </summary>
    Private Sub updatetacacsserverdetails()

        Dim strtblname As String
        Dim cmdput As OleDbCommand, blnstatus As Boolean

        strtblname = ""
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"

        End If
        If cbotacacsserverstatus.Text = "Enabled" Then
            blnstatus = True
        Else
            blnstatus = False
        End If
        ' The WHERE placeholder comes last, so the serv_index parameter has to be added last.
        cmdput = New OleDbCommand("update " & strtblname & " set sharedsecrettext=?,serverstatus=?,servertimeout=? where serv_index=?", con)
        cmdput.Parameters.AddWithValue("@sharedsecrettext", txttacacssharedsecret.Text)
        cmdput.Parameters.AddWithValue("@serverstatus", blnstatus)
        cmdput.Parameters.AddWithValue("@servertimeout", txttacacsservertimeout.Text)
        cmdput.Parameters.AddWithValue("@serv_index", lbltacacsserverind.Text)
        cmdput.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Counts the rows by reading through the whole table, returning 0 when it is empty.
    ''' </summary>
    Private Function check_numofentries() As Integer

        Dim strtblname As String
        Dim cmdget As OleDbCommand, datrdr As OleDbDataReader, intnumofentries As Integer

        strtblname = ""
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"
        End If
        cmdget = New OleDbCommand("select * from " & strtblname, con)
        datrdr = cmdget.ExecuteReader
        While datrdr.Read = True
            intnumofentries = intnumofentries + 1
        End While
        datrdr.Close()
        Return intnumofentries
    End Function

    ''' <summary>
    ''' Fills the index combo box with those of 1, 2 and 3 not yet present in the table, using one
    ''' query per index. For example, with records 1 and 3 stored, the combo box holds only 2.
    ''' </summary>
    Private Sub proctofill_tacacsservind()

        Dim strtblname As String
        Dim res As Boolean, i As Integer

        strtblname = ""
        If strradiustext = "tauth" Then
            strtblname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtblname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtblname = "tbl_tacacsauthorization"
        End If

        cbotacacsservindex.Items.Clear()
        For i = 1 To 3
            res = check_servindexist_intacacstable(strtblname, i)
            If res = False Then
                cbotacacsservindex.Items.Add(i)
            End If
        Next
        ' Selecting only when items exist keeps SelectedIndex 0 from being set on an empty list.
        If cbotacacsservindex.Items.Count > 0 Then cbotacacsservindex.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Returns True when any record in the given table has serv_index j; assigning to the function
    ''' name sets the return value.
    ''' </summary>
    Private Function check_servindexist_intacacstable(ByVal strtblname As String, ByVal j As Integer) As Boolean

        Dim datrdr As OleDbDataReader, cmdget As OleDbCommand

        cmdget = New OleDbCommand("select * from " & strtblname & " where serv_index=" & j, con)
        datrdr = cmdget.ExecuteReader
        If datrdr.HasRows = True Then
            check_servindexist_intacacstable = True
        Else
            check_servindexist_intacacstable = False
        End If
        datrdr.Close()

    End Function

    ''' <summary>
    ''' Leaves the panel without saving, restores the header without its suffix and the "New"
    ''' caption, and reloads the grid.
    ''' </summary>
    Private Sub buttacacsback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttacacsback.Click

        If strradiustext = "tauth" Then
            lbltacacsdes.Text = "TACACS+ Authentication Servers"
        ElseIf strradiustext = "tacc" Then
            lbltacacsdes.Text = "TACACS+ Accounting Servers"
        ElseIf strradiustext = "tauthor" Then
            lbltacacsdes.Text = "TACACS+ Authorization Servers"
        End If
        paneltacacsnew.Visible = False
        buttacacsback.Visible = False
        buttacacsnew.Text = "New"
        dgtacacs.Visible = True
        dgtacacs.Location = New Point(35, 54)

        proctodisplay_tacacs_detailsongrid()

    End Sub

    ''' <summary>
    ''' Swallowing Delete keeps the key from clearing the combo box text.
    ''' </summary>
    Private Sub cbotacacsservindex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbotacacsservindex.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Both branches mark the key press as handled, so typed characters never reach the combo box
    ''' text and a value has to be picked from the list.
    ''' </summary>
    Private Sub cbotacacsservindex_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotacacsservindex.KeyPress

        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same Delete blocking as for the index combo box, here for the secret format.
    ''' </summary>
    Private Sub cbotacacssecretformat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbotacacssecretformat.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Typed characters are swallowed for the secret format combo box, as they are for the index
    ''' combo box.
    ''' </summary>
    Private Sub cbotacacssecretformat_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotacacssecretformat.KeyPress

        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same Delete blocking, here for the server status combo box.
    ''' </summary>
    Private Sub cbotacacsserverstatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbotacacsserverstatus.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Swallowing every key press keeps the status text to list items, and the save methods compare
    ''' it with "Enabled".
    ''' </summary>
    Private Sub cbotacacsserverstatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotacacsserverstatus.KeyPress

        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Switches the view to the local net users panel, hides its edit sub-panel and loads the user
    ''' grid.
    ''' </summary>
    Private Sub proctofetch_localnetusers()

        procto_vis_inviscontrols()
        panellocalnetusers1.Visible = False
        panellocalnetusers.Visible = True
        panellocalnetusers.Dock = DockStyle.Fill
        panellocalnetusers.Location = New Point(3, 3)

        fetch_localnetusersdetails()

    End Sub
    ''' <summary>
    ''' Rebuilds dglocalnetusers from tbl_localnetusers with the columns name, WLAN profile, guest
    ''' flag as "Yes"/"No" and description. The row index works the same way as in the TACACS+ grid.
    ''' </summary>
    Private Sub fetch_localnetusersdetails()

        Dim datrdr As OleDbDataReader
        Dim cmdget As OleDbCommand
        Dim strname As String, strwanprof As String, strguestuser As String
        Dim strdes As String, introwpos As Integer
        Dim blnguestuser As Boolean

        dglocalnetusers.Rows.Clear()
        cmdget = New OleDbCommand("select * from tbl_localnetusers ", con)
        datrdr = cmdget.ExecuteReader
        While datrdr.Read = True
            dglocalnetusers.Rows.Add()
            strname = datrdr.Item("localnetusername")
            strwanprof = datrdr.Item("localnetwanprofile")
            blnguestuser = datrdr.Item("localnetguestuser")
            strdes = datrdr.Item("localnetdescription")
            ' "NA" is the stored marker for an empty description, written by the insert and update
            ' methods, and it is shown here as "-".
            If strdes = "NA" Then
                strdes = "-"
            End If
            If blnguestuser = True Then
                strguestuser = "Yes"
            Else
                strguestuser = "No"
            End If
            'set the description field
            dglocalnetusers.Rows(introwpos).Cells(0).Value = strname
            dglocalnetusers.Rows(introwpos).Cells(1).Value = strwanprof
            dglocalnetusers.Rows(introwpos).Cells(2).Value = strguestuser
            dglocalnetusers.Rows(introwpos).Cells(3).Value = strdes
            introwpos = introwpos + 1
        End While
        datrdr.Close()
    End Sub

    Private Sub cbonetwanprofile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbonetwanprofile.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If

    End Sub

    Private Sub cbonetwanprofile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbonetwanprofile.KeyPress

        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A click on a user name in column 0 opens the edit sub-panel for that user and loads the
    ''' stored values.
    ''' </summary>
    Private Sub dglocalnetusers_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dglocalnetusers.CellContentClick

        Dim introwindex As Integer = 0
        Dim strusername As String
        If dglocalnetusers.Rows.Count > 0 Then
            If dglocalnetusers.CurrentCell.ColumnIndex = 0 Then
                introwindex = dglocalnetusers.CurrentRow.Index
                strusername = dglocalnetusers.Rows(introwindex).Cells(0).Value
                ' An empty name cell opens nothing.
                If strusername <> "" Then
                    lbllocalnetusers.Text = "Local Net Users > Edit"
                    butlocnetusernew.Text = "Back"
                    dglocalnetusers.Visible = False
                    panellocalnetusers1.Visible = True
                    panellocalnetusers1.Location = New Point(20, 62)
                    ' The name is locked because proctoupdatelocalnetuserdetails uses it as the
                    ' WHERE key.
                    txtnetusername.ReadOnly = True
                    txtnetusername.BorderStyle = BorderStyle.None
                    txtnetusername.BackColor = Color.Snow
                    cboeapcertissuer.SelectedIndex = 0
                    fetch_localnetuserdetails1(strusername)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up one user with a parameterized query and fills the edit fields. It turns the "NA"
    ''' markers back into empty text, the reverse of what the insert and update methods store.
    ''' </summary>
    Private Sub fetch_localnetuserdetails1(strusername As String)
        Dim datrdr As OleDbDataReader
        Dim cmdget As OleDbCommand
        Dim strpwd As String

        cmdget = New OleDbCommand("select * from tbl_localnetusers where localnetusername=?", con)
        cmdget.Parameters.AddWithValue("@localnetusername", strusername)
        datrdr = cmdget.ExecuteReader
        If datrdr.HasRows = True Then
            datrdr.Read()
            txtnetusername.Text = strusername
            strpwd = datrdr.Item("localnetpassword")
            txtnetpassword.Text = strpwd
            ' The password fills both boxes, so Apply's match check passes if the password is not
            ' changed.
            txtnetconfirmpassword.Text = strpwd
            If CBool(datrdr.Item("localnetguestuser")) Then
                chknetguestuser.Checked = True
            Else
                chknetguestuser.Checked = False
            End If
            Dim strwanprofile As String = datrdr.Item("localnetwanprofile")
            ' "NA" means no profile was chosen, and the combo box is then emptied.
            If strwanprofile <> "NA" Then
                cbonetwanprofile.Text = strwanprofile
            Else
                cbonetwanprofile.Text = ""
            End If
            Dim strdes As String = datrdr.Item("localnetdescription")
            If strdes = "NA" Then
                txtnetdescription.Text = ""
            Else
                txtnetdescription.Text = strdes
            End If
        End If
        datrdr.Close()
    End Sub

    ''' <summary>
    ''' The button toggles between "New", which opens a blank form with the profile list loaded, and
    ''' "Back", which returns to the grid and reloads it.
    ''' </summary>
    Private Sub butlocnetusernew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butlocnetusernew.Click

        If butlocnetusernew.Text = "New" Then
            butlocnetusernew.Text = "Back"
            dglocalnetusers.Visible = False
            panellocalnetusers1.Visible = True
            panellocalnetusers1.Location = New Point(20, 62)
            txtnetusername.ReadOnly = False
            txtnetusername.BorderStyle = BorderStyle.Fixed3D
            txtnetusername.BackColor = Color.FromKnownColor(KnownColor.Window)
            txtnetusername.Text = ""
            txtnetpassword.Text = ""
            txtnetconfirmpassword.Text = ""
            chknetguestuser.Checked = False
            txtnetdescription.Text = ""
            lbllocalnetusers.Text = "Local Net Users > New"
            ' fillwlanprofiles selects the first profile when there is one. With no profiles the
            ' text stays empty, and the save methods then store "NA".
            fillwlanprofiles()
        ElseIf butlocnetusernew.Text = "Back" Then
            butlocnetusernew.Text = "New"
            dglocalnetusers.Visible = True
            panellocalnetusers1.Visible = False
            lbllocalnetusers.Text = "Local Net Users"
            fetch_localnetusersdetails()
        End If


    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure. The empty-name check applies only in New
    ''' mode, because in Edit mode the name comes from the grid. After a save the sub-panel stays
    ''' open, and the grid is refreshed when Back is pressed.
    ''' </summary>
    Private Sub butlocnetuserapply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butlocnetuserapply.Click

        If lbllocalnetusers.Text = "Local Net Users > New" AndAlso txtnetusername.Text = "" Then
            MsgBox("Please enter user name")
            txtnetusername.Focus()
            Exit Sub
        ElseIf IsAlphaNum1(txtnetusername.Text) = False Then
            MsgBox("User name is alphanumeric")
            Exit Sub
        ElseIf txtnetpassword.Text = "" Then
            MsgBox("Enter password")
            txtnetpassword.Focus()
            Exit Sub
        ElseIf IsAlphaNum1(txtnetpassword.Text) = False Then
            MsgBox("Password is alphanumeric")
            txtnetpassword.Focus()
            Exit Sub
        ElseIf txtnetpassword.Text <> txtnetconfirmpassword.Text Then
            MsgBox("Password and confirm password should match")
            Exit Sub
        End If
        ' The header text set by the New button or by the grid click decides between insert and
        ' update.
        If lbllocalnetusers.Text = "Local Net Users > New" Then
            ' insert the details
            proctoinsertlocalnetuserdetails()
        ElseIf lbllocalnetusers.Text = "Local Net Users > Edit" Then
            ' update the details
            proctoupdatelocalnetuserdetails()
        End If

    End Sub

    ''' <summary>
    ''' Inserts a user, storing "NA" in place of an empty profile or description. The values bind by
    ''' position to the placeholders, in the order of the column list.
    ''' </summary>
    Private Sub proctoinsertlocalnetuserdetails()

        Dim blnguestuser As Boolean, cmdput As OleDbCommand
        Dim strlocnetwanprof As String = "", strdes As String = ""

        If chknetguestuser.Checked = True Then
            blnguestuser = True
        Else
            blnguestuser = False
        End If

        If cbonetwanprofile.Text = "" Then
            strlocnetwanprof = "NA"
        Else
            strlocnetwanprof = cbonetwanprofile.Text
        End If
        If txtnetdescription.Text = "" Then
            strdes = "NA"
        Else
            strdes = txtnetdescription.Text
        End If

        cmdput = New OleDbCommand("insert into tbl_localnetusers(localnetusername,localnetpassword,localnetguestuser,localnetwanprofile,localnetdescription) values(?,?,?,?,?)", con)
        cmdput.Parameters.AddWithValue("@localnetusername", txtnetusername.Text)
        cmdput.Parameters.AddWithValue("@localnetpassword", txtnetpassword.Text)
        cmdput.Parameters.AddWithValue("@localnetguestuser", blnguestuser)
        cmdput.Parameters.AddWithValue("@localnetwanprofile", strlocnetwanprof)
        cmdput.Parameters.AddWithValue("@localnetdescription", strdes)
        cmdput.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Updates every stored field except the name, with the same "NA" rules as the insert. The name
    ''' is added last to match the WHERE placeholder.
    ''' </summary>
    Private Sub proctoupdatelocalnetuserdetails()

        Dim cmdput As OleDbCommand, blnguestuser As Boolean
        Dim strlocnetwanprof As String = "", strdes As String = ""

        If chknetguestuser.Checked = True Then
            blnguestuser = True
        Else
            blnguestuser = False
        End If

        If cbonetwanprofile.Text = "" Then
            strlocnetwanprof = "NA"
        Else
            strlocnetwanprof = cbonetwanprofile.Text
        End If
        If txtnetdescription.Text = "" Then
            strdes = "NA"
        Else
            strdes = txtnetdescription.Text
        End If
        cmdput = New OleDbCommand("update tbl_localnetusers set localnetpassword=?,localnetguestuser=?,localnetwanprofile=?,localnetdescription=? where localnetusername=?", con)
        cmdput.Parameters.AddWithValue("@localnetpassword", txtnetpassword.Text)
        cmdput.Parameters.AddWithValue("@localnetguestuser", blnguestuser)
        cmdput.Parameters.AddWithValue("@localnetwanprofile", strlocnetwanprof)
        cmdput.Parameters.AddWithValue("@localnetdescription", strdes)
        cmdput.Parameters.AddWithValue("@localnetusername", txtnetusername.Text)
        cmdput.ExecuteNonQuery()


    End Sub

    ''' <summary>
    ''' Fills the profile combo box with each wlanprofname in tbl_wlans and selects the first when
    ''' there is one.
    ''' </summary>
    Private Sub fillwlanprofiles()

        Dim cmdget As OleDbCommand, datrdr As OleDbDataReader

        cbonetwanprofile.Items.Clear()
        cmdget = New OleDbCommand("select * from tbl_wlans ", con)
        datrdr = cmdget.ExecuteReader
        Do While datrdr.Read
            cbonetwanprofile.Items.Add(datrdr.Item("wlanprofname"))
        Loop
        datrdr.Close()
        If cbonetwanprofile.Items.Count > 0 Then cbonetwanprofile.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Same Delete blocking, here for the certificate issuer combo box.
    ''' </summary>
    Private Sub cboeapcertissuer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboeapcertissuer.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Every key press is marked handled, so the issuer can only be changed by picking from the
    ''' list.
    ''' </summary>
    Private Sub cboeapcertissuer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboeapcertissuer.KeyPress


        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If

    End Sub

End Class
