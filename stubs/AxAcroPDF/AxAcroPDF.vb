' Stand-in for Adobe Reader's ActiveX control AxAcroPDFLib.AxAcroPDF (a PDF renderer, not to be had here).
' It renders nothing: it shows which file and which named destination it was given.
Imports System.ComponentModel

Public Class AxAcroPDF
    Inherits Control
    Implements ISupportInitialize

    Private strfile As String = ""
    Private strdest As String = ""

    Public Property OcxState As AxHost.State

    Public Property src As String
        Get
            Return strfile
        End Get
        Set(value As String)
            strfile = value
            strdest = ""
            Invalidate()
        End Set
    End Property

    Public Function LoadFile(fileName As String) As Boolean
        src = fileName
        Return IO.File.Exists(fileName)
    End Function

    Public Sub gotoFirstPage()
        strdest = "page 1"
        Invalidate()
    End Sub

    Public Sub setNamedDest(namedDest As String)
        strdest = namedDest
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.DrawString("PDF: " & strfile & vbCrLf & "Destination: " & strdest, Font, Brushes.Black, 4, 4)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
