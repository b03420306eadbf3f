' Finds a hostname for an IP address and gives interfaces generated IPv6 link-local addresses,
' using OleDb queries on the shared connection con. Table names come from the module fields
' rdevtble, riptbl and rvblestble, and the target device and interface come from deviceused and
' interface_type, so these must be set and con open before either routine runs. find_hostname
' first maps the IP to a device name, then reads that device's column in the hostname row. Each
' reader is closed before the next command runs on the same connection.
Imports System.Data.OleDb
Partial Module modciscocp

    'Module level string to store Reverse variables table

    'Module level string to store devices table

    'Module level string to store the deviceused Information

    'Module level string to store interface_type 


#Region "Subs , Functions"

    ''' <summary>
    ''' Function tomfind hostname of a given ip address.
    ''' </summary>
    ''' <param name="stripadd">Input IP address for which name has to be found</param>
    ''' <returns>String variable contains hostname</returns>
    Private Function find_hostname(ByVal stripadd As String) As String
        Dim df As New DataTable
        Dim hdev As String = ""
        Dim z As Integer

        Dim hostname As String = ""
        ' The device name is found by joining the device table's dev_no to the IP table's ref and
        ' matching the ip column.
        Dim cmds As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?  ", con)
        cmds.Parameters.AddWithValue("@ip", If(stripadd, ""))
        Dim dr As OleDbDataReader = cmds.ExecuteReader()


        If dr.HasRows Then
            dr.Read()
            hdev = dr(0)
        Else
            ' Fallback: device names are column headers in the variables table, so the
            ' FastEthernet1 address row is scanned for a cell equal to the IP, and that column's
            ' name is taken as the device.
            Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
            da.Fill(df)
            For Each r As DataRow In df.Rows

                For Each c As DataColumn In df.Columns

                    If Not IsDBNull(r(c)) AndAlso r(c) = stripadd Then
                        hdev = c.ColumnName
                        ' Exit For leaves only the column loop, so later rows are still scanned
                        ' and a later match overwrites hdev.
                        Exit For
                    End If

                Next c

            Next r
        End If
        dr.Close()

        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        dr = cmd.ExecuteReader()
        dr.Read()

        ' The loop starts at column 1, skipping the first column; if hdev matches no header, the
        ' empty string is returned.
        For z = 1 To dr.FieldCount - 1
            If dr.GetName(z) = hdev Then
                hostname = dr(z)
                Exit For
            End If
        Next

        dr.Close()

        Return hostname
    End Function

    Private Sub updateipv6_linklocaladdr()

        Dim ref As Integer
        ' ref takes the first column of the device row and stays 0 if deviceused is not found.
        Dim cmd01 As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd01.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd01.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr(0)

        End If
        dr.Close()
        Dim link_address As String
        Dim no_of_int As Integer
        ' Counts interfaces that already have a link-local address, meaning any value other than
        ' 'UA'.
        Dim cmd_count As OleDb.OleDbCommand = New OleDb.OleDbCommand("select count(link_localaddr) from IPV_Info where link_localaddr<>'UA'", con)
        dr = cmd_count.ExecuteReader()
        dr.Read()
        no_of_int = dr(0)
        dr.Close()
        ' Both branches add one, so the suffix is always the count plus one.
        If no_of_int <> 0 Then
            no_of_int = no_of_int + 1
        Else
            no_of_int = no_of_int + 1
        End If

        ' Example: with 10 assigned, the suffix is 11, formatted as "000B", which gives
        ' FE80:0000:0000:0000:0000:FEFF:FE00:000B.
        link_address = "FE80:0000:0000:0000:0000:FEFF:FE00:" & no_of_int.ToString("X4")
        ' Enables IPv6 and stores the address only on this device's row for interface_type.
        Dim cmd4 As OleDb.OleDbCommand = New OleDb.OleDbCommand("update IPV_Info set ipv6_enable=1 , link_localaddr=? where int_name=? and ref=" & ref, con)
        cmd4.Parameters.AddWithValue("@link_localaddr", link_address)
        cmd4.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        cmd4.ExecuteNonQuery()


    End Sub


#End Region


End Module

#Region "ROUTER IMPLEMENTATION"


#End Region
