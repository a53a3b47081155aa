''' <summary>
''' Draws a fixed five-cell table: one 60-pixel cell centred over a 120-by-42 box split into two
''' rows of two, each cell showing an element of v followed by " tm".
''' </summary>
Public Class TableAB

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Indexes 0 to 4 map to Rect1 through Rect5; assigning an element does not repaint the
    ''' control.
    ''' </summary>
    Public v(4) As Decimal
    Private g As Graphics

    ''' <summary>
    ''' The top cell spans x 30 to 90 between the two short verticals; the others are 60-by-21
    ''' quadrants of the box.
    ''' </summary>
    Private Rect1 As New RectangleF(30, 0, 60, 21)
    Private Rect2 As New RectangleF(0, 21, 60, 21)
    Private Rect3 As New RectangleF(60, 21, 60, 21)
    Private Rect4 As New RectangleF(0, 42, 60, 21)
    Private Rect5 As New RectangleF(60, 42, 60, 21)

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        g = pe.Graphics

        g.DrawLine(BlackPen, 0, 0, 120, 0) 'Línea horizontal superior

        g.DrawLine(BlackPen, 30, 0, 30, 21) 'Línea vertical superior izquierda
        g.DrawLine(BlackPen, 90, 0, 90, 21) 'Línea vertical superior derecha

        g.DrawRectangle(BlackPen, 0, 21, 120, 42) 'Rectángulo
        g.DrawLine(BlackPen, 0, 42, 120, 42) 'Línea horizontal central

        g.DrawLine(BlackPen, 60, 21, 60, 63) 'Línea vertical

        g.DrawString(v(0) & " tm", Font2, BlackBrush, Rect1, Format) 'a
        g.DrawString(v(1) & " tm", Font2, BlackBrush, Rect2, Format) 'b
        g.DrawString(v(2) & " tm", Font2, BlackBrush, Rect3, Format) 'c
        g.DrawString(v(3) & " tm", Font2, BlackBrush, Rect4, Format) 'd
        g.DrawString(v(4) & " tm", Font2, BlackBrush, Rect5, Format) 'e

    End Sub

End Class
