Imports Xunit
Imports dllfornetdes

' The database through the network designer's own connection: clsnetdes sets the folder and
' ModNwDes.procto_accdatabase opens commandsbackup.mdb there. Its OleDb types are the Jet stand-in
' compiled into dllfornetdes, so the test reaches them late-bound.
Public Class DatabaseTests

    Private Shared Sub OpenCopyOfShippedDatabase()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "db" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        IO.File.Copy(IO.Path.Combine(AppContext.BaseDirectory, "commandsbackup.mdb"), IO.Path.Combine(folder, "commandsbackup.mdb"))
        Dim netdes As New clsnetdes With {.getdatabase_path = folder}
        ModNwDes.procto_accdatabase()
    End Sub

    Private Shared Function Sql(text As String, ParamArray values() As Object) As Object
        Dim cmd As Object = Activator.CreateInstance(ModNwDes.con.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"), text, ModNwDes.con)
        For Each v In values
            cmd.Parameters.AddWithValue("?", v)
        Next
        Return cmd
    End Function

    <Fact>
    Public Sub ShippedDatabaseGivesTheProductCode()
        OpenCopyOfShippedDatabase()
        ' The query of the licence gate (frmmain.procto_calldll).
        Dim rd = Sql("select Product_Code from CodeInfo where Product_Name='CCNADSIM'").ExecuteReader
        Assert.True(rd.Read())
        Assert.Equal("CCNADSIM01", CStr(rd(0)))
    End Sub

    <Fact>
    Public Sub DelcolRebuildsConfigdataWhileAReaderIsOpen()
        OpenCopyOfShippedDatabase()
        Sql("insert into config_template (Config_Variable, default_value) values (?, ?)", "hostname", "Router").ExecuteNonQuery()
        Sql("insert into rout_dev (dev_no, dev_name) values (?, ?)", 1, "R1").ExecuteNonQuery()
        Dim leftOpen = Sql("select * from configdata").ExecuteReader

        ' DROP and CREATE TABLE configdata (TEXT, MEMO), the template copied with ? values, then DELETE * FROM.
        Call New frmdesmain().delcol()

        Dim rd = Sql("select default1 from configdata where Config_Variable = 'HOSTNAME'").ExecuteReader
        Assert.True(rd.Read())
        Assert.Equal("Router", rd(0))
        Assert.False(Sql("select * from rout_dev").ExecuteReader.HasRows)
        Assert.False(leftOpen.Read())
    End Sub

    <Fact>
    Public Sub YesNoAndNumbersReadAsJetGivesThem()
        OpenCopyOfShippedDatabase()
        Sql("insert into ip (interfacetype, hostname, connected, lineno) values ('Serial0', 'R1', 1, ?)", 3).ExecuteNonQuery()

        ' Jet keeps true as -1, so a comparison with 1 finds nothing.
        Assert.False(Sql("select * from ip where connected = 1").ExecuteReader.HasRows)
        Dim rd = Sql("SELECT * FROM ip where hostname = ? and connected = yes", "r1").ExecuteReader
        Assert.True(rd.Read())
        Assert.Equal("System.Boolean", rd.GetFieldType(4).ToString)
        Assert.Equal(True, rd(4))
        Assert.Equal("System.Int32", rd.GetFieldType(7).ToString)
        Assert.Equal(3, rd(7))
        Assert.Equal(DBNull.Value, rd(2))
    End Sub
End Class
