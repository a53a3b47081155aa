''' <summary>
''' Draws one 40-pixel-high row: RA and RB followed by " t" in 50-pixel cells at each end, and Text1
''' above Text2 in the 150-pixel middle, split by a black line inset 7 pixels from the gray
''' dividers. Only the left border is drawn in black.
''' </summary>
Public Class TableBA

    Inherits System.Windows.Forms.UserControl

    Public Text1 As String
    Public Text2 As String

    Public RA As Decimal
    Public RB As Decimal

    Private g As Graphics

    Private Rect1 As New RectangleF(0, 0, 50, 40)
    Private Rect2 As New RectangleF(200, 0, 50, 40)
    Private Rect3 As New RectangleF(50, 0, 150, 20)
    Private Rect4 As New RectangleF(50, 20, 150, 20)

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        g = pe.Graphics

        g.DrawLine(BlackPen, 57, 20, 193, 20) 'Línea horizontal superior

        g.DrawLine(BlackPen, 0, 0, 0, 40) 'Línea del borde izquierdo

        g.DrawLine(GrayPen, 50, 0, 50, 40) 'Línea vertical izquierda
        g.DrawLine(GrayPen, 200, 0, 200, 40) 'Línea vertical derecha

        g.DrawString(RA & " t", Font2, BlackBrush, Rect1, Format) 'a
        g.DrawString(RB & " t", Font2, BlackBrush, Rect2, Format) 'c

        g.DrawString(Text1, Font2, BlackBrush, Rect3, Format) 'b
        g.DrawString(Text2, Font2, BlackBrush, Rect4, Format) 'd

    End Sub

End Class
