' Test-side SQL on the program's own connection, through the OleDb classes of its library (the Jet stand-in
' compiled into it), so values read as the program reads them.
Friend NotInheritable Class Db
    ' The connection in use, read at each query: the program may open it again.
    Friend Shared Con As Func(Of Object)

    ' A new folder holding a copy of the shipped commandsbackup.mdb.
    Shared Function Copy() As String
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "db" & Guid.NewGuid().ToString("N"))).FullName
        IO.File.Copy(IO.Path.Combine(Ui.Folder, "commandsbackup.mdb"), IO.Path.Combine(folder, "commandsbackup.mdb"))
        Return folder
    End Function

    ' A command whose ? markers take values in order.
    Shared Function Cmd(text As String, ParamArray values() As Object) As Object
        Dim c = Con.Invoke()
        Dim command As Object = Activator.CreateInstance(c.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"), text, c)
        For Each v In values
            command.Parameters.AddWithValue("?", v)
        Next
        Return command
    End Function

    ' The rows of a query, each row's fields joined by "|".
    Shared Function Rows(text As String, ParamArray values() As Object) As List(Of String)
        Dim rd As Object = Cmd(text, values).ExecuteReader()
        Dim l As New List(Of String)
        While rd.Read()
            l.Add(String.Join("|", Enumerable.Range(0, rd.FieldCount).Select(Function(i) Convert.ToString(rd(i)))))
        End While
        Return l
    End Function

    ' Runs a statement; of a query, the first field of the first row.
    Shared Function Sql(text As String, ParamArray values() As Object) As Object
        Dim rd As Object = Cmd(text, values).ExecuteReader()
        Return If(rd.Read(), rd(0), Nothing)
    End Function
End Class
