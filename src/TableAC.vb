''' <summary>
''' Seven-value moment table. v needs at least seven entries.
''' </summary>
Public Class TableAC

    Inherits System.Windows.Forms.UserControl

    Public v(6) As Decimal
    Private g As Graphics

    Private Rect1 As New RectangleF(0, 0, 60, 42)
    Private Rect2 As New RectangleF(60, 0, 60, 42)
    Private Rect3 As New RectangleF(30, 42, 60, 21)
    Private Rect4 As New RectangleF(0, 63, 60, 21)
    Private Rect5 As New RectangleF(60, 63, 60, 21)
    Private Rect6 As New RectangleF(0, 84, 60, 21)
    Private Rect7 As New RectangleF(60, 84, 60, 21)

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        g = pe.Graphics

        g.DrawLine(BlackPen, 60, 0, 60, 42) 'Línea vertical superior

        g.DrawRectangle(BlackPen, 30, 42, 60, 21) 'Rectángulo superior
        ' The lower grid spans y 63 to 105, so the control must be 106 high.
        g.DrawRectangle(BlackPen, 0, 63, 120, 42) 'Rectángulo inferior
        g.DrawLine(BlackPen, 0, 84, 120, 84) 'Línea horizontal inferior

        g.DrawLine(BlackPen, 60, 63, 60, 105) 'Línea vertical inferior

        ' f and g are optional. A zero value hides both its pivot image and its label.
        If v(5) <> 0 Then
            g.DrawImage(ImgI, 2, 0) '(x, y) Imagen punto de giro izquierdo
            g.DrawString(v(5) & " tm", Font2, BlackBrush, Rect1, Format) 'f
        End If
        If v(6) <> 0 Then
            g.DrawImage(ImgD, 103, 0) '(x, y) Imagen punto de giro derecho
            g.DrawString(v(6) & " tm", Font2, BlackBrush, Rect2, Format) 'g
        End If
        g.DrawString(v(0) & " tm", Font2, BlackBrush, Rect3, Format) 'a
        g.DrawString(v(1) & " tm", Font2, BlackBrush, Rect4, Format) 'b
        g.DrawString(v(2) & " tm", Font2, BlackBrush, Rect5, Format) 'c
        g.DrawString(v(3) & " tm", Font2, BlackBrush, Rect6, Format) 'd
        g.DrawString(v(4) & " tm", Font2, BlackBrush, Rect7, Format) 'e

    End Sub

End Class
