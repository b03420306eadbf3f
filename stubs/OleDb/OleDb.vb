' Stand-in for the Jet OLE DB provider behind System.Data.OleDb, which Mono does not have.
' It takes the Jet SQL the code gives and hands it on to SQLite (Mono.Data.Sqlite); the .mdb files
' it opens are SQLite files made from db/*.sql. Mono's own SQLite provider is taken from the GAC by
' name, through the ADO.NET interfaces, so a project needs no reference for it. Only the members
' the code calls.
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend Enum OleDbType
        LongVarWChar = 203
    End Enum

    Friend Class OleDbException
        Inherits Common.DbException
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Class OleDbConnection
        Implements IDisposable
        Friend ReadOnly Sqlite As IDbConnection
        Private Shared ReadOnly Provider As Type = Type.GetType("Mono.Data.Sqlite.SqliteConnection, Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756", True)

        ' Only Data Source counts: its Windows path (backslashes, doubled separators) names the
        ' file here. Provider, password and the other keys mean nothing to SQLite.
        Public Sub New(ByVal connectionString As String)
            Dim path As String = Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
            path = Regex.Replace(path.Replace("\", "/"), "/{2,}", "/")
            Sqlite = CType(Activator.CreateInstance(Provider, "Data Source=" & path & ";FailIfMissing=True;Synchronous=Off"), IDbConnection)
        End Sub

        Public Sub Open()
            Try
                Sqlite.Open()
            Catch ex As Common.DbException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub
    End Class

    Friend Class OleDbParameter
        Public Value As Object
    End Class

    Friend Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        ' Jet binds by position: the name ("?", "@x", ...) is ignored.
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.Value = value}
            MyBase.Add(p)
            Return p
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
            Return AddWithValue(name, Nothing)
        End Function
    End Class

    Friend Class OleDbCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' Jet's dialect in SQLite's: DELETE * FROM; yes/true as -1 and no/false as 0, as Jet
        ' stores them; TEXT/MEMO columns made at run time compare without case, as Jet's do, and
        ' NUMBER is a Long. Quoted literals and [names] are left as they are. The values of the
        ' ? markers are taken in order, whatever their names.
        Private Function Run(Of T)(ByVal execute As Func(Of IDbCommand, T)) As T
            Dim ddl As Boolean = Regex.IsMatch(CommandText, "^\s*(CREATE|ALTER)\s", RegexOptions.IgnoreCase)
            Dim parts() As String = Regex.Split(CommandText, "('(?:[^']|'')*'|\[[^\]]*\])")
            For i As Integer = 0 To parts.Length - 1 Step 2
                Dim s As String = Regex.Replace(parts(i), "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\b(yes|true)\b", "-1", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\b(no|false)\b", "0", RegexOptions.IgnoreCase)
                If ddl Then
                    s = Regex.Replace(s, "\b(TEXT|MEMO)\b", "TEXT COLLATE NOCASE", RegexOptions.IgnoreCase)
                    s = Regex.Replace(s, "\bNUMBER\b", "INT", RegexOptions.IgnoreCase)
                End If
                parts(i) = s
            Next
            Dim sql As String = String.Concat(parts)
            Dim values As New List(Of Object)
            For i As Integer = 0 To Markers(sql) - 1
                If i >= Parameters.Count Then Throw New OleDbException("No value given for one or more required parameters.", Nothing)
                Dim v As Object = Parameters(i).Value
                If v Is Nothing Then Throw New OleDbException("Parameter ?_" & (i + 1) & " has no default value.", Nothing)
                values.Add(If(TypeOf v Is Boolean, If(CBool(v), -1, 0), v))
            Next
            Try
                Return Run(sql, values, execute)
            Catch ex As Common.DbException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ' SQLite's parser gives up at nine nested IN (SELECT ...), which Jet takes: the innermost
        ' subquery is then run first and its values put in its place.
        Private Function Run(Of T)(ByVal sql As String, ByVal values As List(Of Object), ByVal execute As Func(Of IDbCommand, T)) As T
            Try
                Using cmd As IDbCommand = Connection.Sqlite.CreateCommand()
                    cmd.CommandText = sql
                    For Each v As Object In values
                        Dim p As IDbDataParameter = cmd.CreateParameter()
                        p.Value = v
                        cmd.Parameters.Add(p)
                    Next
                    Return execute(cmd)
                End Using
            Catch ex As Common.DbException When ex.Message.Contains("parser stack overflow") AndAlso Regex.IsMatch(sql, "\(\s*select\b", RegexOptions.IgnoreCase)
                Dim start As Integer = Regex.Match(sql, "\(\s*select\b", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft).Index
                Dim finish As Integer = start, depth As Integer = 0
                Do
                    If sql(finish) = "(" Then depth += 1
                    If sql(finish) = ")" Then depth -= 1
                    finish += 1
                Loop Until depth = 0
                Dim inner As String = sql.Substring(start + 1, finish - start - 2)
                Dim before As Integer = Markers(sql.Substring(0, start)), count As Integer = Markers(inner)
                Dim found As New List(Of String)
                For Each row As Object() In Run(inner, values.GetRange(before, count), AddressOf Buffer).Rows
                    found.Add(If(TypeOf row(0) Is String, "'" & CStr(row(0)).Replace("'", "''") & "'", If(IsDBNull(row(0)), "NULL", CStr(row(0)))))
                Next
                values.RemoveRange(before, count)
                Return Run(sql.Substring(0, start) & "(" & String.Join(",", found) & ")" & sql.Substring(finish), values, execute)
            End Try
        End Function

        Private Shared Function Markers(ByVal sql As String) As Integer
            Return Regex.Matches(Regex.Replace(sql, "'(?:[^']|'')*'|\[[^\]]*\]", ""), "\?").Count
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(c) c.ExecuteNonQuery())
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return Run(AddressOf Buffer)
        End Function

        ' The rows are copied at once, so that any number of readers may stay open on the
        ' connection while other commands (DROP TABLE too) run.
        Private Shared Function Buffer(ByVal cmd As IDbCommand) As OleDbDataReader
            Using rd As IDataReader = cmd.ExecuteReader()
                Return New OleDbDataReader(rd)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Friend Class OleDbDataReader
        Friend ReadOnly Names As New List(Of String), Types As New List(Of Type), Rows As New List(Of Object())
        Private row As Integer = -1

        ' Jet reports Long as Int32, Yes/No as Boolean, Text/Memo as String and Null as DBNull.
        Friend Sub New(ByVal rd As IDataReader)
            For i As Integer = 0 To rd.FieldCount - 1
                Names.Add(rd.GetName(i))
                Types.Add(If(rd.GetDataTypeName(i) = "", Nothing, Jet(rd.GetFieldType(i))))
            Next
            While rd.Read()
                Dim values(rd.FieldCount - 1) As Object
                For i As Integer = 0 To values.Length - 1
                    values(i) = rd.GetValue(i)
                    If TypeOf values(i) Is Long AndAlso Math.Abs(CLng(values(i))) <= Integer.MaxValue Then values(i) = CInt(values(i))
                    If Types(i) Is Nothing AndAlso Not IsDBNull(values(i)) Then Types(i) = values(i).GetType()
                Next
                Rows.Add(values)
            End While
            For i As Integer = 0 To Types.Count - 1
                If Types(i) Is Nothing Then Types(i) = GetType(Integer)
            Next
        End Sub

        Private Shared Function Jet(ByVal t As Type) As Type
            Return If(t Is GetType(Long), GetType(Integer), t)
        End Function

        Public Function Read() As Boolean
            row += 1
            Return row < Rows.Count
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Rows.Count > 0
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Names.Count
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return Names(i)
        End Function

        Public Function GetFieldType(ByVal i As Integer) As Type
            Return Types(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            If row < 0 OrElse row >= Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return Rows(row)(i)
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return GetValue(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim i As Integer = Names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Return GetValue(i)
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean

        Public Sub Close()
            _IsClosed = True
        End Sub
    End Class

    Friend Class OleDbDataAdapter
        Implements IDisposable
        Public Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ' As ADO.NET fills: columns matched by name, missing ones added, rows appended.
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim rd As OleDbDataReader = SelectCommand.ExecuteReader()
            Dim cols(rd.FieldCount - 1) As DataColumn
            For i As Integer = 0 To cols.Length - 1
                Dim name As String = rd.GetName(i), k As Integer = 0
                While Array.Exists(cols, Function(c) c IsNot Nothing AndAlso String.Equals(c.ColumnName, name, StringComparison.OrdinalIgnoreCase))
                    k += 1
                    name = rd.GetName(i) & k
                End While
                cols(i) = If(dataTable.Columns(name), dataTable.Columns.Add(name, rd.GetFieldType(i)))
            Next
            For Each values As Object() In rd.Rows
                Dim r As DataRow = dataTable.NewRow()
                For i As Integer = 0 To cols.Length - 1
                    r(cols(i)) = values(i)
                Next
                dataTable.Rows.Add(r)
            Next
            Return rd.Rows.Count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
