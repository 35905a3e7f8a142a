' Stand-in for Visual Basic PowerPacks (not to be had here): a container control that draws the
' line shapes it holds. Only the members that STARR2014.Designer.vb calls.

''' <summary>
''' A shape drawn by the ShapeContainer that holds it.
''' </summary>
Public MustInherit Class Shape
    Property Name As String = ""
    Friend MustOverride Sub Draw(g As Graphics)
End Class

''' <summary>
''' A straight line from (X1, Y1) to (X2, Y2) in the container's coordinates.
''' </summary>
Public Class LineShape
    Inherits Shape
    Property X1 As Integer
    Property Y1 As Integer
    Property X2 As Integer
    Property Y2 As Integer
    Friend Overrides Sub Draw(g As Graphics)
        g.DrawLine(Pens.Black, X1, Y1, X2, Y2)
    End Sub
End Class

''' <summary>
''' The control that the shapes are drawn on. Shape coordinates are pixels at the standard font
''' size (6 x 13), so they are drawn at the scale of the form's current font.
''' </summary>
Public Class ShapeContainer
    Inherits Control
    ReadOnly Property Shapes As New List(Of Shape)
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim fontSize As SizeF = FindForm().CurrentAutoScaleDimensions
        e.Graphics.ScaleTransform(fontSize.Width / 6, fontSize.Height / 13)
        For Each s In Shapes
            s.Draw(e.Graphics)
        Next
    End Sub
End Class
