' Looks up device names and hostnames in the OleDb tables and checks typed console commands
' against stored lab answers. fetch_devname turns a device number into a name, and fetchhostname
' uses that name as a column of the hostname row. fetchhostnameforthe_device and
' fetchdeviceindexfromtable go the other way: from the global device to deviceused, then to its
' index, category and prompts. checkfor_useranswers marks a matched answer and asks
' checkfor_corans whether all answers for the lab and device are marked; if so,
' update_labanswerstable records success. All of them share con, deviceused and gintlabind, so
' deviceused must be set before the answer checks run.
Imports System.Data.OleDb

' The device and lab-answer helpers that frmciscocp, frmnetworkdgm, frmconsole, frmdhcpbindings and
' frmtestconnectivity share.
Partial Module modciscocp
    ''' <summary>
    ''' The variables table holds one column per device name. The hostname is the cell in the row
    ''' for 'hostname' under the column whose name matches the device name, compared without regard
    ''' to case. An empty string comes back if no column matches.
    ''' </summary>
    Function fetchhostname(ByVal intrefid As Integer) As String
        Dim strhostname As String = ""
        Dim dt As New DataTable
        Dim strdevname As String = fetch_devname(intrefid)
        Dim ad As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        ad.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, strdevname, vbTextCompare) = 0 Then
                    strhostname = row(col)
                    GoTo done
                End If
            Next
            ' Only the first row returned is examined, because Exit For leaves after it.
            Exit For
        Next
done:   fetchhostname = strhostname
    End Function
    Function fetch_devname(ByVal intrefid As Integer) As String
        fetch_devname = ""
        Dim strdev As String = ""
        ' The name is read from the second column (index 1) of the device row. An unknown number
        ' leaves the result empty.
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_no = " & intrefid, con)
        Dim dtr As OleDbDataReader = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            strdev = dtr(1)
        End If
        dtr.Close()
        fetch_devname = strdev
    End Function
    ''' <summary>
    ''' This is the reverse of fetchhostname. It scans the HostName row for a cell equal to the
    ''' global device, and sets deviceused to the name of that cell's column.
    ''' </summary>
    Sub fetchhostnameforthe_device()
        Dim i As Integer = 0
        Dim cmd As New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        Dim dtr As OleDbDataReader = cmd.ExecuteReader()
        dtr.Read()
        Dim fldcount As Integer = dtr.FieldCount


        ' In routervariables every column after the first is a device column. The previous device
        ' and the column found are also kept in prevdev and prevdevused.
        If rvblestble = "routervariables" Then
            'checktoselect the corresponding devicename to the value selected
            For i = 1 To fldcount - 1
                If dtr(i) = device Then
                    deviceused = dtr.GetName(i)
                    prevdev = device
                    prevdevused = deviceused
                    Exit For
                End If
            Next


        Else
            'checktoselect the corresponding devicename to the value selected
            For i = 2 To fldcount Step 2

                If dtr(i) = device Then
                    deviceused = dtr.GetName(i)
                    Exit For
                End If
            Next


        End If
        dtr.Close()
    End Sub
    Sub fetchdeviceindexfromtable()
        Dim cmd As New OleDbCommand("select * from device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim dtr As OleDbDataReader = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            dev_used_ind = dtr(0)
            device_cat = dtr(1)
        End If
        dtr.Close()
        ' If the device table has no row for deviceused, dev_used_ind keeps its earlier value. The
        ' prompt then follows that earlier value. For example, device "R1" with any index other
        ' than 3 gives prompt1 "R1>".
        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & ":"
        Else
            prompt = ">"
            prompt1 = device & ">"
        End If

    End Sub
    ''' <summary>
    ''' gblnlabsuccess is cleared first, and only update_labanswerstable sets it again. So after a
    ''' call it is True just when this command completed a lab that was not yet marked as
    ''' successful.
    ''' </summary>
    Sub checkfor_useranswers(ByVal cmdtyped As String)
        gblnlabsuccess = False
        ' OleDb binds ? placeholders by position, not by name. The parameters must therefore be
        ' added in the same order as the placeholders appear.
        Dim cmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim myreader As OleDbDataReader
        myreader = cmd.ExecuteReader
        Do While myreader.Read
            Dim devname As String
            Dim canswer As String
            Dim ANS() As String
            devname = myreader.Item(1)
            canswer = myreader.Item(3)
            ' A stored answer can list alternatives separated by "#". For example, "a#b" splits
            ' into "a" and "b", and typing "b" marks that row. An answer without "#" gives one
            ' element, so it takes the exact-match branch below.
            ANS = Split(canswer, "#")
            If devname = deviceused Then
                If UBound(ANS) > 0 Then
                    For i = 0 To UBound(ANS)
                        If cmdtyped = ANS(i) Then
                            Dim cmd1 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                            cmd1.Parameters.AddWithValue("@labind", gintlabind)
                            cmd1.Parameters.AddWithValue("@devname", deviceused)
                            ' The row is matched by the whole stored answer, not by the
                            ' alternative that was typed. Each alternative therefore marks the
                            ' same row.
                            cmd1.Parameters.AddWithValue("@corans", canswer)
                            cmd1.ExecuteNonQuery()
                            If checkfor_corans() = False Then
                                Exit For
                            Else
                                update_labanswerstable()
                            End If
                            Exit For
                        Else
                        End If
                    Next
                Else
                    If cmdtyped = canswer Then
                        Dim cmd1 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                        cmd1.Parameters.AddWithValue("@labind", gintlabind)
                        cmd1.Parameters.AddWithValue("@devname", deviceused)
                        cmd1.Parameters.AddWithValue("@corans", canswer)
                        cmd1.ExecuteNonQuery()
                        If checkfor_corans() = False Then
                        Else
                            update_labanswerstable()
                        End If
                    Else
                    End If
                End If
            Else

            End If
        Loop
        myreader.Close()
    End Sub
    ''' <summary>
    ''' Counts all answer rows for the lab and device, then those already marked as answered. For
    ''' example, 3 rows with 2 marked gives False. With no rows at all, 0 equals 0 and the result is
    ''' True.
    ''' </summary>
    Function checkfor_corans() As Boolean
        Dim cmd As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim myreader As OleDbDataReader
        myreader = cmd.ExecuteReader
        myreader.Read()
        Dim allcorans As Integer = myreader.Item(0)
        myreader.Close()
        Dim cmd1 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim myreader1 As OleDbDataReader
        myreader1 = cmd1.ExecuteReader
        myreader1.Read()
        Dim correctansuseranswered As Integer = myreader1.Item(0)
        myreader1.Close()
        If allcorans = correctansuseranswered Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    Sub update_labanswerstable()
        Dim cmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim myreader As OleDbDataReader
        myreader = cmd.ExecuteReader
        ' labstatus starts as False. If there is no row, the code goes on to the update below,
        ' which then matches nothing, but gblnlabsuccess is still set True.
        Dim labstatus As Boolean
        If myreader.HasRows = True Then
            myreader.Read()
            labstatus = myreader.Item(0)
        End If
        myreader.Close()
        If labstatus = False Then
            gblnlabsuccess = True
            Dim command3 As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            command3.Parameters.AddWithValue("@labind", gintlabind)
            command3.Parameters.AddWithValue("@devname", deviceused)
            command3.ExecuteNonQuery()
        Else

        End If
    End Sub
End Module
