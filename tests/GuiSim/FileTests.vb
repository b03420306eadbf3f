Imports System.IO
Imports DordeRen
Imports Xunit

' Save Configuration, Load Configuration (.con) and Open Exported File (.exp), each through Mono's
' file dialog answered with a path.
Public Class FileTests
    ''' <summary>
    ''' Returns a unique path in the temp folder. The "N" format gives 32 hex digits without
    ''' hyphens, so repeated runs never share a file.
    ''' </summary>
    Private Function Temp(ext As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    <Fact>
    Public Sub SavedConfigurationLoadsBack()
        Dim cp = Open()
        ' Setting FileAnswer makes Modal answer the file dialog with this path.
        FileAnswer = Temp(".con")
        Try
            ' The dialog's title comes back first, then the confirmation message.
            Assert.Equal({"Save Config As", "Configuration saved"}, Node(cp, "Save Configuration"))
            Assert.Contains("[PC1]", File.ReadAllText(FileAnswer))
            ' The hostname is changed after saving, so the load has something to restore.
            Db.Sql("update routervariables set R1 = 'Zed' where Config_Variable = 'HostName'")
            Assert.Equal({"Load Config File", "Configuration loaded successfully"}, Node(cp, "Load Configuration"))
            Assert.Equal({"R1"}, Db.Rows("select distinct R1 from routervariables where Config_Variable = 'HostName'"))
        Finally
            ' The file is deleted and FileAnswer reset, so later Modal calls cancel file dialogs
            ' instead of reusing this path.
            File.Delete(FileAnswer)
            FileAnswer = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ConfigurationEndingBeforeTheVirtualLinkSectionLoads()
        Dim cp = Open()
        FileAnswer = Temp(".con")
        Try
            Node(cp, "Save Configuration")
            Dim lines = File.ReadAllLines(FileAnswer)
            ' Keeps only the lines before "virtual link". If that line were absent, IndexOf would
            ' give -1 and Take would yield no lines at all.
            File.WriteAllLines(FileAnswer, lines.Take(Array.IndexOf(lines, "virtual link")))
            Assert.Equal({"Load Config File", "Configuration loaded successfully"}, Node(cp, "Load Configuration"))
        Finally
            File.Delete(FileAnswer)
            FileAnswer = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub LoadedStartupConfigOfASwitchIsBuiltFromItsOwnSettings()
        Dim cp = Open()
        FileAnswer = Temp(".con")
        Try
            Node(cp, "Save Configuration")
            ' Marks the switch's startup-config as saved, so the load has to build it from the
            ' switch's own settings.
            File.WriteAllText(FileAnswer, File.ReadAllText(FileAnswer).Replace("startup-config:%% Non-volatile configuration memory is not present", "startup-config:saved"))
            Assert.Equal({"Load Config File", "Configuration loaded successfully"}, Node(cp, "Load Configuration"))
            ' The rebuilt config holds HostName and SW1 on consecutive lines.
            Assert.Contains("HostName" & vbNewLine & "SW1" & vbNewLine, Db.Rows("select SW1 from routervariables where Config_Variable = 'startup-config'").Single())
        Finally
            File.Delete(FileAnswer)
            FileAnswer = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ExportedFileReplacesTheNetwork()
        Dim cp = Open()
        FileAnswer = Temp(".exp")
        Try
            ' A minimal export: the model in angle brackets, a device section, and its hostname.
            File.WriteAllLines(FileAnswer, {"<2621XM>", "[R9]", "HostName:R9"})
            Assert.Equal({"Open Exported File"}, Node(cp, "Open Exported File"))
            ' The device table now holds only R9, so the import replaced the existing network
            ' instead of adding to it.
            Assert.Equal({"1|2621XM|R9"}, Db.Rows("select * from device"))
            Assert.Equal("R9", deviceused)
        Finally
            File.Delete(FileAnswer)
            FileAnswer = Nothing
        End Try
    End Sub
End Class
