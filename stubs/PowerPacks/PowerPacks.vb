' Stand-in for Microsoft.VisualBasic.PowerPacks (Visual Basic Power Packs: ShapeContainer, Shape, LineShape),
' which can't be had here. Only the members the network designer calls. The container draws its lines
' on its parent's Paint, so it covers nothing and the parent keeps its own mouse events.
Namespace Global.Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property BorderColor As Color = Color.Black
        Public Property BorderWidth As Integer = 1
        Public Property Visible As Boolean = True
        Public Property Name As String = ""
        Friend MustOverride Sub Draw(g As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(g As Graphics)
            Using pen As New Pen(BorderColor, BorderWidth)
                g.DrawLine(pen, X1, Y1, X2, Y2)
            End Using
        End Sub
    End Class

    Public Class ShapeContainer
        Inherits Control
        Public ReadOnly Property Shapes As New List(Of Shape)
        Private host As Control

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            If host IsNot Nothing Then RemoveHandler host.Paint, AddressOf DrawShapes : host.Invalidate()
            host = Parent
            If host IsNot Nothing Then AddHandler host.Paint, AddressOf DrawShapes : host.Invalidate()
            MyBase.OnParentChanged(e)
        End Sub

        Private Sub DrawShapes(sender As Object, e As PaintEventArgs)
            For Each s As Shape In Shapes
                If s.Visible Then s.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
