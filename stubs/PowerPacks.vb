' Stand-in for the Visual Basic Power Packs' line shapes, which are not to be had here: a
' ShapeContainer control that draws the LineShapes the designer adds to it, with the members the
' designer calls.
Namespace Global.Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property BorderColor As Color = Color.Black

        Friend MustOverride Sub Draw(ByVal graphics As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape

        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(ByVal graphics As Graphics)
            Using linePen As New Pen(BorderColor)
                graphics.DrawLine(linePen, X1, Y1, X2, Y2)
            End Using
        End Sub
    End Class

    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each containedShape As Shape In Shapes
                containedShape.Draw(e.Graphics)
            Next
        End Sub
    End Class
End Namespace
