' Lets the user pick a free interface in two passes that share module-level state. On the first
' pass, with endcon False, the pick becomes the source side: frominterface and from_conntype are
' recorded, and a Frame Relay source's IP address is reset. On the second pass, with endcon True,
' the pick is the far end on condev, and the two ip rows are linked. Frame Relay targets are
' linked through numbered rows in sub_int_det, and other devices by updating both ip rows
' directly. Every OleDb command runs on the shared connection con, which must already be open.
Imports System.Data.OleDb
Public Class frminterfaces

    ''' <summary>
    ''' The DTE/DCE frame is shown only for the "Frame Relay" and "Serial" categories, because only
    ''' those branches read optdte/optdce.
    ''' </summary>
    Private Sub frminterfaces_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        fracontype.Visible = False
        If seldevcat = "Frame Relay" Or seldevcat = "Serial" Then
            fracontype.Visible = True
        Else
            fracontype.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Sets concancel and clears endcon so the next opening starts again at the source-side pass.
    ''' </summary>
    Private Sub cmdclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdclose.Click

        concancel = True
        endcon = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' An empty selection shows a message and returns without closing the form, so the user can
    ''' choose again.
    ''' </summary>
    Private Sub cmdselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdselect.Click

        selinterface = lstFreeInterfaces.Text
        If selinterface = "" Then
            MsgBox("Please Select the interface")
            Exit Sub
        Else
            ' The source side stores the choice in frominterface, and checktheipadd_configured
            ' fills from_conntype from the option buttons.
            If endcon = False Then
                frominterface = selinterface
                checktheipadd_configured()
            Else
                ' On the far-end pass only a Frame Relay target has its IP address checked here.
                If endcon = True And seldevcat = "Frame Relay" Then
                    checktheipadd_configured1()
                End If
            End If

            If optdte.Checked = True Then
                to_conntype = optdte.Text
            ElseIf optdce.Checked = True Then
                to_conntype = optdce.Text
            End If

            ' Linking happens only on the far-end pass, and endcon is cleared afterwards so the
            ' next selection starts a new pair.
            If endcon = True Then
                If seldevcat = "Frame Relay" Then
                    new_connection = False
                    condto_framerelay()
                Else
                    condto_otherdevices()
                End If
                endcon = False
            End If
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' OleDb placeholders are positional, so values must be given in the same order as the ? marks
    ''' in sql; a Nothing value is bound as an empty string.
    ''' </summary>
    Private Function NewCommand(ByVal sql As String, ByVal ParamArray values() As String) As OleDbCommand
        Dim cmd As New OleDbCommand(sql, con)
        For Each value As String In values
            cmd.Parameters.AddWithValue("?", If(value, ""))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Writes the link into both ip rows so that each side names the other as todevice/tointerface,
    ''' with both sharing line number ln.
    ''' </summary>
    Private Sub condto_otherdevices()
        Dim cmdupdate As OleDbCommand
        new_connection = True
        If optdte.Checked = True Then
            to_conntype = optdte.Text
        ElseIf optdce.Checked = True Then
            to_conntype = optdce.Text
        End If
        ' The condev row receives the source device and interface, plus the far-end type in
        ' to_conntype.
        cmdupdate = NewCommand("UPDATE ip SET  todevice  = ?, tointerface = ?,lineno = '" & ln & "',connected = true ,conn_type =? where hostname = ? and interfacetype = ?", fromdevice, frominterface, to_conntype, condev, selinterface)
        cmdupdate.ExecuteNonQuery()
        ' The reverse update gives the source row the far-end names and the type from_conntype
        ' saved on the first pass.
        cmdupdate = NewCommand("UPDATE ip SET  todevice  = ?, tointerface = ?,lineno = '" & ln & "',connected = true ,conn_type =? where hostname = ? and interfacetype = ?", condev, selinterface, from_conntype, fromdevice, frominterface)
        cmdupdate.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Adds one sub_int_det row on each side, numbered one past that side's highest sub-interface,
    ''' and cross-references the two numbers. new_connection ends True unless a sub-interface link
    ''' already existed in both directions.
    ''' </summary>
    Private Sub condto_framerelay()

        Dim cmdupdate As OleDbCommand
        Dim rsCmd As OleDbCommand
        Dim adors As OleDbDataReader
        Dim adocmd As OleDbCommand
        Dim vporecount As Integer
        Dim subintno As Integer
        Dim refind As Integer
        Dim toref As Integer
        Dim tosubintno As Integer
        Dim nwlno As Integer
        new_connection = False
        ' Both directions are checked before inserting, because the inserts below would otherwise
        ' make these lookups always find rows.
        rsCmd = NewCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? and [sub_int_det].todevice  = ? and [sub_int_det].tointerface  = ? ", fromdevice, frominterface, condev, selinterface)
        adors = rsCmd.ExecuteReader
        If adors.HasRows = False Then
            new_connection = True
        End If
        adors.Close()
        rsCmd = NewCommand("SELECT * FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? and [sub_int_det].todevice  = ? and [sub_int_det].tointerface  = ? ", condev, selinterface, fromdevice, frominterface)
        adors = rsCmd.ExecuteReader
        If adors.HasRows = False Then
            new_connection = True
        End If
        adors.Close()


        ' refind is the ip_index of the far-end interface and stays 0 if no ip row matches.
        adocmd = NewCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", condev, selinterface)
        adors = adocmd.ExecuteReader
        If adors.HasRows = True Then
            adors.Read()
            refind = adors(0)
        End If
        adors.Close()

        rsCmd = New OleDbCommand("SELECT sun_int_num,lineno FROM sub_int_det where ref = " & refind & " ORDER BY sun_int_num DESC ", con)
        adors = rsCmd.ExecuteReader
        ' Only the first row in descending order is read. With no rows subintno is 0, so the
        ' interface is marked connected and gets sub-interface 1.
        If adors.HasRows = True Then
            adors.Read()
            subintno = adors(0)
        Else
            subintno = 0
        End If
        adors.Close()

        ' Example: if the far end already has sub-interfaces 1 and 2, subintno is 2 and the new
        ' row is numbered 3.
        vporecount = subintno + 1
        If subintno = 0 Then
            cmdupdate = NewCommand("UPDATE ip SET connected = true,conn_type=? where hostname = ? and interfacetype = ?", to_conntype, condev, selinterface)
            cmdupdate.ExecuteNonQuery()
        End If
        cmdupdate = NewCommand("INSERT into sub_int_det (sun_int_num,todevice,tointerface,ref) values(" & vporecount & ", ?,?," & refind & ")  ", fromdevice, frominterface)
        cmdupdate.ExecuteNonQuery()

        adocmd = NewCommand("SELECT ip_index FROM ip where hostname = ? and interfacetype = ? ", fromdevice, frominterface)
        adors = adocmd.ExecuteReader
        If adors.HasRows = True Then
            adors.Read()
            toref = adors(0)
        End If
        adors.Close()

        ' MAX returns one row even when nothing matches, with a NULL value, so HasRows alone
        ' cannot detect an empty set; the DBNull test maps that case to 0.
        rsCmd = New OleDbCommand("select max(sun_int_num) from sub_int_det where ref = " & toref & " and sun_int_num<>0", con)
        adors = rsCmd.ExecuteReader
        If adors.HasRows = True Then
            adors.Read()
            tosubintno = IIf(IsDBNull(adors(0)) = True, 0, adors(0))

        Else
            tosubintno = 0
        End If
        adors.Close()
        vporecount = tosubintno + 1
        If tosubintno = 0 Then
            cmdupdate = NewCommand("UPDATE ip SET connected = true,conn_type=? where hostname = ? and interfacetype = ?", from_conntype, fromdevice, frominterface)
            cmdupdate.ExecuteNonQuery()
        End If
        cmdupdate = NewCommand("INSERT into sub_int_det (sun_int_num,todevice,tointerface,ref) values(" & vporecount & ", ?,?," & toref & ") ", condev, selinterface)
        cmdupdate.ExecuteNonQuery()

        ' Both counters now hold the numbers just inserted. Example: with far-end row 3 and source
        ' row 1, far-end row 3 gets to_sub_int_num '1' and source row 1 gets '3'.
        tosubintno = tosubintno + 1
        subintno = subintno + 1
        cmdupdate = New OleDbCommand("UPDATE sub_int_det SET to_sub_int_num = '" & tosubintno & "' where ref = " & refind & " and sun_int_num = " & subintno, con)
        cmdupdate.ExecuteNonQuery()
        cmdupdate = New OleDbCommand("UPDATE sub_int_det SET to_sub_int_num = '" & subintno & "' where ref = " & toref & " and sun_int_num = " & tosubintno, con)
        cmdupdate.ExecuteNonQuery()


        ' For a pair that was already linked, the line number found on the first row of the
        ' existing source-side link is copied to every sub_int_det row between the two interfaces,
        ' and ln is lowered by one.
        If new_connection = False Then
            rsCmd = NewCommand("SELECT [sub_int_det].[lineno],[sub_int_det].[label_x],[sub_int_det].[label_y] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] where [ip].hostname = ? and [ip].interfacetype = ? and [sub_int_det].todevice  = ? and [sub_int_det].tointerface  = ? ", fromdevice, frominterface, condev, selinterface)
            adors = rsCmd.ExecuteReader
            If adors.HasRows = True Then
                adors.Read()
                nwlno = adors(0)
                Dim lx, ly As Integer
                lx = adors(1)
                ly = adors(2)
            End If
            adors.Close()
            cmdupdate = NewCommand("UPDATE sub_int_det SET lineno = '" & nwlno & "' where ref = " & toref & " and todevice = ? and tointerface = ?", condev, selinterface)
            cmdupdate.ExecuteNonQuery()

            cmdupdate = NewCommand("UPDATE sub_int_det SET lineno = '" & nwlno & "' where ref = " & refind & " and todevice = ? and tointerface = ?", fromdevice, frominterface)
            cmdupdate.ExecuteNonQuery()
            ln = ln - 1
        Else
            ' A new pair gets the current ln on the matching rows on both sides.
            cmdupdate = NewCommand("UPDATE sub_int_det SET lineno = '" & ln & "' where ref = " & toref & " and todevice = ? and tointerface = ?", condev, selinterface)
            cmdupdate.ExecuteNonQuery()

            cmdupdate = NewCommand("UPDATE sub_int_det SET lineno = '" & ln & "' where ref = " & refind & " and todevice = ? and tointerface = ?", fromdevice, frominterface)
            cmdupdate.ExecuteNonQuery()

        End If
    End Sub

    ''' <summary>
    ''' Far-end check. An address other than "UA", "NA" or empty is reported, then ipadd and maskadd
    ''' are set to 'UA'.
    ''' </summary>
    Private Sub checktheipadd_configured1()
        Dim adoRs As OleDbDataReader
        Dim adocmd As OleDbCommand

        adocmd = NewCommand("SELECT [ip].[ipadd] FROM ip where [ip].[hostname] = ? and interfacetype = ?  ", condev, selinterface)
        adoRs = adocmd.ExecuteReader
        adoRs.Read()
        ' Read is not tested, so the interface row is expected to exist.
        If adoRs(0) <> "UA" And adoRs(0) <> "" And adoRs(0) <> "NA" Then
            MsgBox("I.P Address Configured on this Interface will be removed", MsgBoxStyle.Information)
            adocmd = NewCommand("UPDATE ip SET ipadd = 'UA',maskadd = 'UA' where hostname = ? and interfacetype = ?", condev, selinterface)
            adocmd.ExecuteNonQuery()
        End If
        adoRs.Close()
    End Sub
    ''' <summary>
    ''' Source-side check. For Frame Relay the address is reset in the same way, but "NA" is not
    ''' exempt here.
    ''' </summary>
    Private Sub checktheipadd_configured()
        Dim adoRs As OleDbDataReader
        Dim adocmd As OleDbCommand
        Dim frm As New frmdesmain
        If seldevcat = "Frame Relay" Then
            adocmd = NewCommand("SELECT [ip].[ipadd] FROM ip where [ip].[hostname] = ? and [ip].interfacetype = ?  ", fromdevice, frominterface)
            adoRs = adocmd.ExecuteReader
            adoRs.Read()
            If adoRs(0) <> "UA" And adoRs(0) <> "" Then
                MsgBox("I.P Address Configured on this Interface will be removed", MsgBoxStyle.Information)
                adocmd = NewCommand("UPDATE ip SET ipadd = 'UA',maskadd = 'UA' where hostname = ? and interfacetype = ?", fromdevice, frominterface)
                adocmd.ExecuteNonQuery()
            End If
            adoRs.Close()
        End If

        ' from_conntype keeps its earlier value if neither option is checked, for example when the
        ' frame is hidden.
        If optdte.Checked = True Then
            from_conntype = optdte.Text
        ElseIf optdce.Checked = True Then
            from_conntype = optdce.Text
        End If
    End Sub
End Class
