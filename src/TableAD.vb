''' <summary>
''' The layout matches TableAC with one lower row. v holds a, b and c at 0 to 2, then the optional f
''' and g at 3 and 4, so it needs at least five entries.
''' </summary>
Public Class TableAD

    Inherits System.Windows.Forms.UserControl

    Public v(4) As Decimal
    Private g As Graphics

    Private Rect1 As New RectangleF(0, 0, 60, 63)
    Private Rect2 As New RectangleF(60, 0, 60, 63)
    Private Rect3 As New RectangleF(30, 63, 60, 21)
    Private Rect4 As New RectangleF(0, 84, 60, 21)
    Private Rect5 As New RectangleF(60, 84, 60, 21)

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        g = pe.Graphics

        g.DrawLine(BlackPen, 60, 0, 60, 63) 'Línea vertical superior

        g.DrawRectangle(BlackPen, 30, 63, 60, 21) 'Rectángulo superior
        g.DrawRectangle(BlackPen, 0, 84, 120, 21) 'Rectángulo inferior

        g.DrawLine(BlackPen, 60, 84, 60, 105) 'Línea vertical inferior

        ' A zero value hides the image and the label together.
        If v(3) <> 0 Then
            g.DrawImage(ImgI, 2, 0) '(x, y) Imagen punto de giro izquierdo
            g.DrawString(v(3) & " tm", Font2, BlackBrush, Rect1, Format) 'f
        End If
        If v(4) <> 0 Then
            g.DrawImage(ImgD, 103, 0) '(x, y) Imagen punto de giro derecho
            g.DrawString(v(4) & " tm", Font2, BlackBrush, Rect2, Format) 'g
        End If
        g.DrawString(v(0) & " tm", Font2, BlackBrush, Rect3, Format) 'a
        g.DrawString(v(1) & " tm", Font2, BlackBrush, Rect4, Format) 'b
        g.DrawString(v(2) & " tm", Font2, BlackBrush, Rect5, Format) 'c

    End Sub

End Class
