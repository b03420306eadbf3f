''' <summary>
''' The entry class the main program calls: it hands over the database paths, opens the router GUI
''' and loads a lab into it.
''' </summary>
Public Class CalranexCP

    ''' <summary>The folder of commandsbackup.mdb and the lab files (modsave.gstrpath).</summary>
    Public Property getdatabase_path As String
        Get
            Return gstrpath
        End Get
        Set(value As String)
            gstrpath = value
        End Set
    End Property

    ''' <summary>The folder the decrypted lab manual is written to (modsave.gstrpath1).</summary>
    Public Property getdatabase_path1 As String
        Get
            Return gstrpath1
        End Get
        Set(value As String)
            gstrpath1 = value
        End Set
    End Property

    Public Sub callingmainform()
        procto_accdatabase()
        Dim objciscocp As New frmciscocp
        objciscocp.Show()
    End Sub

    Public Sub loadthelab(ByVal lab_path As String)
        procto_loadlab(lab_path)
    End Sub
End Class
