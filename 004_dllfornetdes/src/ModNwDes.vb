Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Drawing.Graphics
Imports Microsoft.VisualBasic

Module ModNwDes
    Public gstrpath As String
    Public con As System.Data.OleDb.OleDbConnection
    Public devicenet As String
    Public ipassign_dev As String
    Public from_rem_con As Boolean
    Public rem_int_sel As String
    Public ln As Integer
    Public endcon, concancel As Boolean
    Public selinterface, frominterface, fromdevice, from_conntype, to_conntype, condev As String
    Public new_connection As Boolean
    Public int_cat As String
    Public drag_device_cat As String
    Public frame_connection As Boolean = False
    Public booldoinvoke As Boolean
    Public seldevcat As String
    Public interfaces_selected(10) As String

    Public Sub procto_accdatabase()
        Try
            ' gstrpath must be set first. Any failure is shown to the user, leaving con unopened or
            ' Nothing, so later queries fail instead.
            con = New OleDbConnection("provider=microsoft.jet.oledb.4.0;Data Source=" & gstrpath & "\commandsbackup.mdb;Persist Security Info=True;Jet OLEDB:Database Password=<DATABASE_PASSWORD>")
            con.Open()
        Catch ex As Exception
            MsgBox("Unable to open the database: " & ex.Message)
        End Try

    End Sub

    Public Function CreateMacAddr() As String
        Dim fin_mac As String = ""
        Randomize()


        ' Two passes of letter then digit give four characters, such as "a3f7".
        For i As Integer = 0 To 1
            Dim alphamac As String

            alphamac = AtoF()
            Dim digitmac As String
            digitmac = zerotoNine()
            fin_mac += alphamac + digitmac


        Next

        Return fin_mac

    End Function


    Public Function AtoF() As String
        ' Mod 6 gives 0 to 5, so adding 97 yields a to f.
        Dim alpha_mac As String = Chr(Int(Rnd() * 862150000.0F Mod 6) + 97)  ' a ' f     ASCII VALUE
        Return alpha_mac
    End Function

    Public Function zerotoNine() As String
        ' Mod 10 plus 48 yields 0 to 9.
        Dim dig_mac As String = Chr(Int(Rnd() * 862150000.0F Mod 10) + 48)    ' 0 to 9  ASCII Value

        Return dig_mac
    End Function
    Public Function configstr(ByVal fldval As Object, ByVal fldtype As String) As Object
        'formats a field value for use in a query
        Try
            ' Any other type name returns Nothing, as does a failed conversion.
            Select Case fldtype
                Case "System.String"
                    'for string fields,blank values in the database,instead of null are used,hence no need to check for null
                    configstr = "'" & Replace(CStr(fldval), "'", "''") & "'"
                Case "System.Int32"
                    ' Val reads leading digits only: "12ab" gives 12, "ab" gives 0.
                    configstr = Val(fldval)
                Case "System.Boolean"
                    configstr = CBool(fldval)
                Case Else
            End Select
        Catch ex As Exception
            configstr = Nothing
        End Try
    End Function
    'GDI+ takes the path as given, so a backslash joining folder and file name is turned into this system's separator.
    Public Function localpath(ByVal strpath As String) As String
        Return strpath.Replace("\", IO.Path.DirectorySeparatorChar)
    End Function
    Public Function ScaleImage(ByVal OldImage As Image, ByVal TargetHeight As Integer, ByVal TargetWidth As Integer) As Image

        Dim NewHeight As Integer
        Dim NewWidth As Integer
        Dim ReturnImage As Bitmap

        NewHeight = TargetHeight
        ' Keeps the aspect ratio within both limits: 200 wide by 100 high, target 50 high and 80
        ' wide, first gives 100 wide, so it becomes 80 by 40.
        NewWidth = (NewHeight / OldImage.Height) * OldImage.Width

        If NewWidth > TargetWidth Then
            NewWidth = TargetWidth
            NewHeight = (NewWidth / OldImage.Width) * OldImage.Height
        End If

        ReturnImage = New Bitmap(OldImage, NewWidth, NewHeight)

        Return ReturnImage

    End Function


End Module
