'The entry class the main program calls: it sets the folder of commandsbackup.mdb and the icons,
'opens the connection and shows the network designer.
Public Class clsnetdes

    Public WriteOnly Property getdatabase_path() As String
        Set(ByVal value As String)
            gstrpath = value
        End Set
    End Property

    Public Sub callingmainform()
        procto_accdatabase()
        Dim frm As New frmdesmain
        frm.Show()
    End Sub

End Class
