Imports Xunit
Imports dllfornetdes

' The database through the network designer's own connection: clsnetdes sets the folder and
' ModNwDes.procto_accdatabase opens commandsbackup.mdb there, with the Jet stand-in compiled into dllfornetdes.
Public Class DatabaseTests

    Private Shared Sub OpenCopyOfShippedDatabase()
        Dim netdes As New clsnetdes With {.getdatabase_path = Db.Copy()}
        ModNwDes.procto_accdatabase()
        Db.Con = Function() ModNwDes.con
    End Sub

    <Fact>
    Public Sub ShippedDatabaseGivesTheProductCode()
        OpenCopyOfShippedDatabase()
        ' The query of the licence gate (frmmain.procto_calldll).
        Assert.Equal("CCNADSIM01", Db.Sql("select Product_Code from CodeInfo where Product_Name='CCNADSIM'"))
    End Sub

    <Fact>
    Public Sub DelcolRebuildsConfigdataWhileAReaderIsOpen()
        OpenCopyOfShippedDatabase()
        Db.Sql("insert into config_template (Config_Variable, default_value) values (?, ?)", "hostname", "Router")
        Db.Sql("insert into rout_dev (dev_no, dev_name) values (?, ?)", 1, "R1")
        Db.Sql("delete from configdata")
        Dim leftOpen = Db.Cmd("select * from configdata").ExecuteReader

        ' DROP and CREATE TABLE configdata (TEXT, MEMO), the template copied with ? values, then DELETE * FROM.
        Call New frmdesmain().delcol()

        Assert.Equal("Router", Db.Sql("select default1 from configdata where Config_Variable = 'HOSTNAME'"))
        Assert.False(Db.Cmd("select * from rout_dev").ExecuteReader.HasRows)
        Assert.False(leftOpen.Read())
    End Sub

    <Fact>
    Public Sub YesNoAndNumbersReadAsJetGivesThem()
        OpenCopyOfShippedDatabase()
        Db.Sql("insert into ip (interfacetype, hostname, connected, lineno) values ('Serial0', 'R1', 1, ?)", 3)

        ' Jet keeps true as -1, so a comparison with 1 finds nothing.
        Assert.False(Db.Cmd("select * from ip where connected = 1").ExecuteReader.HasRows)
        Dim rd = Db.Cmd("SELECT * FROM ip where hostname = ? and connected = yes and interfacetype = 'Serial0'", "r1").ExecuteReader
        Assert.True(rd.Read())
        Assert.Equal("System.Boolean", rd.GetFieldType(4).ToString)
        Assert.Equal(True, rd(4))
        Assert.Equal("System.Int32", rd.GetFieldType(7).ToString)
        Assert.Equal(3, rd(7))
        Assert.Equal(DBNull.Value, rd(8))
    End Sub
End Class
